''' <summary>
''' Holds one element's object, two type strings and a net flag.
''' </summary>
Public Class _ST_Element
    Public KPElem As Object
    Public KPEtype, KPDtype As String
    Public NetFlag As Boolean
End Class
