''' <summary>
''' Holds one material's properties at one temperature, parsed from an object array, and writes them
''' as one comma-separated line. assign converts each slot to Double and skips stress slots marked
''' NONE, so those stay 0. It then fills gaps and applies overrides between related stresses. Write
''' chooses a nine-field FRP layout or a seven-field one.
''' </summary>
Public Class _ST_MaterialProp
    Public MatName As String
    Public Temp As Double
    Public Elastic_Modulus As Double
    Public Alpha As Double
    Public Allowable_Stress As Double
    Public Yield_Stress As Double
    Public Rupture_Stress As Double
    Public Design_Stress As Double
    Public Proof_Stress As Double
    Public fh_Stress As Double
    Public fCR_Stress As Double

    Public Hoop_Modulus As Double
    Public Shear_Modulus As Double

    Public Sub assign(ByVal name As String, ByVal Details() As Object)

        MatName = name
        Temp = Convert.ToDouble(Details(0))
        Elastic_Modulus = Convert.ToDouble(Details(1))
        Alpha = Convert.ToDouble(Details(2))
        ' NONE in any letter case leaves the field at 0, which the steps below treat as absent.
        If Details(3).ToUpper <> "NONE" Then Allowable_Stress = Convert.ToDouble(Details(3))
        If Details(4).ToUpper <> "NONE" Then Yield_Stress = Convert.ToDouble(Details(4))
        If Details(5).ToUpper <> "NONE" Then Rupture_Stress = Convert.ToDouble(Details(5))
        If Details(6).ToUpper <> "NONE" Then Design_Stress = Convert.ToDouble(Details(6))
        If Details(7).ToUpper <> "NONE" Then Proof_Stress = Convert.ToDouble(Details(7))
        If Details(8).ToUpper <> "NONE" Then fh_Stress = Convert.ToDouble(Details(8))
        If Details(9).ToUpper <> "NONE" Then fCR_Stress = Convert.ToDouble(Details(9))

        '************* This is just adhoc code to deal with data
        '***************** where most of the properties given were not present

        If Me.Allowable_Stress = 0 And Me.Design_Stress <> 0 Then Me.Allowable_Stress = Me.Design_Stress
        ' Order matters here. With Allowable NONE and Design 120, Allowable first becomes 120, and
        ' then Hoop_Modulus also gets 120.
        If Me.Allowable_Stress <> 0 And Me.Design_Stress <> 0 Then Me.Hoop_Modulus = Me.Design_Stress
        ' A nonzero fh_Stress replaces Allowable_Stress last and leaves Hoop_Modulus unchanged.
        If Me.fh_Stress <> 0 Then Me.Allowable_Stress = Me.fh_Stress

        ' Yield mirrors the allowable steps: Proof fills a zero Yield and, once both are nonzero,
        ' also sets Shear_Modulus; fCR_Stress then overrides Yield.
        If Me.Yield_Stress = 0 And Me.Proof_Stress <> 0 Then Me.Yield_Stress = Me.Proof_Stress
        If Me.Yield_Stress <> 0 And Me.Proof_Stress <> 0 Then Me.Shear_Modulus = Me.Proof_Stress

        If Me.fCR_Stress <> 0 Then Me.Yield_Stress = Me.fCR_Stress

    End Sub

    Public Sub Write(ByVal frp As Boolean)
        If frp Then
            KPfile.Write(MatName & "," & Temp & "," & Elastic_Modulus & "," & Hoop_Modulus & "," & _
                          Shear_Modulus & "," & Alpha & "," & _
                          Allowable_Stress & "," & Yield_Stress & "," & Rupture_Stress)
        Else
            KPfile.Write(MatName & "," & Temp & "," & Elastic_Modulus & "," & Alpha & "," & Allowable_Stress & "," & _
                          Yield_Stress & "," & Rupture_Stress)
        End If
    End Sub

End Class
