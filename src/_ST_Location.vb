''' <summary>
''' Copies a KPData entry's to-node, data type and write string, and rewrites the string's leading
''' comma as ",C" for output.
''' </summary>
Public Class _ST_Location
    Public ToEnd, NewNode As Integer
    Public DType, Dstr As String
    Public Einx As Integer
    Sub assign(ByVal i As Integer)
        ToEnd = KPData(i).To_Node
        DType = KPData(i).pDtype.dtype
        Dstr = KPData(i).pDtype.WriteStr
        Einx = i
        If Dstr <> "" Then
            Dstr = ",C" & Dstr.TrimStart(","c)
        End If
        ' ",KW" became ",CKW" just above, so it is restored here.
        If Dstr = ",CKW" Then
            Dstr = ",KW"
        End If
    End Sub
    Sub Write(ByVal WNode As Integer)
        ' The line is "L", then the node number, then DType and the rewritten string.
        KPfile.Write("L" & WNode & DType & Dstr)
    End Sub
End Class
