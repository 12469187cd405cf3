''' <summary>
''' Writes the project header and OPTIONS line to KPfile from global settings. The project name
''' comes first, then the hanger code, DefaultCode and optional unit and axis flags.
''' </summary>
Public Class _ST_Options

    Dim Str() As String
    Dim Unit As String
    Dim Axis As String
    Dim HgrType As String
    Dim HangerTypes() As String = {"HGRA", "HGRB", "HGRC", "HGRD", "HGRE", "HGRF", "HGRG", "HGRH", _
                                   "HGRI", "HGRJ", "HGRK"}

    Public Sub Write()
        HgrType = HangerTypes(DefaultHanger) & ","
        If LoadUnitIdent = "MLOAD" Then
            Unit = ",SI" ' special case for metric load units
        Else
            Unit = "" ' post CP5 change to default English unit
        End If
        If VerticalAxis = "Z" Then
            Axis = ",Z"
        Else
            Axis = ""
        End If

        ' commentsArr(0) must contain a colon; the name is the trimmed text between it and any
        ' next colon.
        Str = commentsArr(0).Split(":")
        KPfile.Write("Project Name : " & Str(1).Trim)
        KPfile.Write(vbCrLf & "OPTIONS")
        KPfile.Write(HgrType & DefaultCode & Unit & Axis)
    End Sub


End Class
