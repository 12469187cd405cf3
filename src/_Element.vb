''' <summary>
''' Holds an element type as a string plus an untyped companion.
''' </summary>
Public Class _Element

    Public pEtype As Object
    Public Etype As String

End Class
