''' <summary>
''' Holds one bend element's data and writes its "KI" record. assign must run while the global
''' numelt still points at this bend's KPElem entry, and Write then reads that entry through EInx.
''' </summary>
Public Class _ST_Bend
    Public EInx As Integer
    Public ToEnd, NewNode As Integer
    Public Bend_Radius As Double
    Function assign(ByVal i As Integer) As Boolean
        ' The index comes from numelt, not from i; i only selects the element whose BendRadius is
        ' decoded.
        EInx = numelt
        ToEnd = KPElem(numelt).To_Node
        Bend_Radius = Decode_Dimension(element(i).pEtype.BendRadius)
        Return True
    End Function
    Sub Write(ByVal WNode As Integer)
        KPfile.Write("T" & WNode & ",KI,B" & Bend_Radius & ",M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName)
    End Sub
End Class
