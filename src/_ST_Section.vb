' Holds one pipe section's properties and writes them as one comma-separated line. Corrosion
' allowance and mill tolerance are written as 0, and the lining and soil fields, never set here,
' are written as empty fields.
Option Explicit On
Public Class _ST_Section
    Private Name As String
    Public OD, Thk As Double

    Private Corrosion_Allowance, Mill_Tolerance As Double

    Public Insulation_Density, Insulation_Thk As Double

    Private Lining_Density As String
    Private Lining_Thk As String

    Private Soil_Name As String
    Public Sub assign(ByVal OutDia As Double, ByVal thick As Double, ByVal insthk As Double, ByVal insden As Double)
        ' Name comes from the global NumSect, so the caller must set it before calling assign.
        Name = NumSect
        OD = OutDia
        Thk = thick
        Corrosion_Allowance = 0#
        Mill_Tolerance = 0#
        Insulation_Thk = insthk
        Insulation_Density = insden
    End Sub

    Public Sub Write()
        KPfile.Write(Name & "," & OD & "," & Thk & "," & Corrosion_Allowance & "," & Mill_Tolerance & "," & Insulation_Density & "," & Insulation_Thk & "," & Lining_Density & "," & Lining_Thk & "," & Soil_Name)
    End Sub

End Class
