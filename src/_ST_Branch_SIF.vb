''' <summary>
''' Records a node and its branch code: an Etype of exactly "TEE" gives DType ",KT", and any other
''' value gives ",KW"; WriteStr is never set.
''' </summary>
Public Class _ST_Branch_SIF
    Public NodeNum As Integer
    Private Type As Char
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal DTNode As Integer, ByVal Etype As String)

        NodeNum = DTNode
        If Etype = "TEE" Then
            Type = "T"
        Else
            Type = "W"
        End If
        DType = ",K" & Type
    End Sub

End Class
