''' <summary>
''' Records an element index and writes one pipe line to KPfile, taking material, section, deltas
''' and load name from KPElem.
''' </summary>
Public Class _ST_Pipe
    Public EInx As Integer
    Public ToEnd As Integer
    Public NewNode As Integer
    Public DStr As String
    Public Dtype As String

    Public Function assign(ByVal i As Integer) As Boolean
        ' The index comes from the global numelt, so assign must run while numelt points at this
        ' element.
        EInx = numelt
        ToEnd = KPElem(numelt).To_Node
        Return True
    End Function

    Public Sub Write(ByVal WNode As Integer)
        KPfile.Write("T" & WNode & Dtype & ",M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & _
                     ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName & DStr)
    End Sub

End Class
