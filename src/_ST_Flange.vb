Public Class _ST_Flange
    Public NodeNum As Integer
    Dim Type As String
    Dim Weight, Gasket_Dia, Allowable_Pressure As Double
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal i As Integer)
        ' The node defaults to the second connection id. Project codes 1002, 1005 and 1006 use the
        ' first one instead.
        NodeNum = CType(element(i).pEtype.Conn_Id2, Integer)
        ' For these project codes take Connecting id as Node
        If pcode = 1002 Or pcode = 1006 Or pcode = 1005 Then
            NodeNum = CType(element(i).pEtype.Conn_Id1, Integer)
        End If
        Type = "WN"
        ' When DryWt is not positive, Weight stays 0 and is still written.
        If element(i).pEtype.DryWt > 0 Then
            Weight = Decode_Weight(element(i).pEtype.DryWt)
        End If
        WriteStr = ",FLANGE=" & Type & _
                   ",WGT=" & Weight
    End Sub
End Class
