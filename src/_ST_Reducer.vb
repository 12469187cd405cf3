''' <summary>
''' One reducer of the layout: both ends' OD and thickness, from the component or, where it gives
''' none, from the section table by nominal size.
''' </summary>
Public Class _ST_Reducer
    Public EInx As Integer
    Public ToEnd As Integer
    Public NewNode As Integer
    Public Dtype As String
    Public DStr As String
    Public OD1, Thk1, OD2, Thk2 As Double

    Public Function assign(ByVal i As Integer) As Boolean
        EInx = numelt
        ToEnd = KPElem(numelt).To_Node
        With element(i).pEtype
            OD1 = Dimension(.OD1, .NS1, 0)
            Thk1 = Dimension(.WallThk1, .NS1, 1)
            OD2 = Dimension(.OD2, .NS2, 0)
            Thk2 = Dimension(.WallThk2, .NS2, 1)
        End With
        Return True
    End Function

    ''' <summary>
    ''' A value of 0 or less is looked up (index 0 OD, 1 thickness); the table is in millimetres.
    ''' </summary>
    Private Function Dimension(ByVal Value As Double, ByVal NS As Double, ByVal Index As Integer) As Double
        If Value <= 0 Then
            Value = DataBase.GetDimensions(NS)(Index)
            If PropUnitIdent = "PROP" Then Value /= 25.4
        End If
        Return Decode_Dimension(Value)
    End Function

    Public Sub Write(ByVal WNode As Integer)
        KPfile.Write("T" & WNode & Dtype & ",RD,M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName & _
                     ",OD1=" & OD1 & ",THK1=" & Thk1 & ",OD2=" & OD2 & ",THK2=" & Thk2 & DStr)
    End Sub
End Class
