Public Class _ST_Flange
    Public NodeNum As Integer
    Dim Type As String
    Dim Weight, Gasket_Dia, Allowable_Pressure As Double
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal i As Integer)
        ' The node defaults to the second connection id. The PDS, AutoPLANT and CATIA editions use
        ' the first one instead.
        NodeNum = element(i).pEtype.Conn_Id2
        ' For these project codes take Connecting id as Node
        If pcode = PDS2KP Or pcode = CATIA2KP Or pcode = AT2KP Then
            NodeNum = element(i).pEtype.Conn_Id1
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
