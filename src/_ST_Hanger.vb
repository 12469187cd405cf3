''' <summary>
''' Turns a hanger support string into a variable spring fragment. The fields are hanger type,
''' count, an unused third field, load variation and a short-range flag. The defaults are one hanger
''' and a 25 load variation.
''' </summary>
Public Class _ST_Hanger
    Public NodeNum As Integer
    Dim HangerType As String
    Dim Numbof_Hgrs As Byte = 1
    Dim Load_variation As Double = 25
    Dim Short_range, Connected_Node As String
    Public DType, WriteStr As String
    ''' <summary>
    ''' Each name's array position is the numeric HTYP code that gets written. IndexOf matches
    ''' exact, case-sensitive text only; for example, the third entry gives ",HTYP=2".
    ''' </summary>
    Dim HangerTypes() As String = {"NOTAVAILABLE", "ABB-PBS", "BASIC ENGINEERS", "BERGEN PATERSON", _
            "BERGEN PATERSON L", "BHEL HYDERABAD", "BHEL TRICHY", "BORRELLO", "CARPENTER & PATERSON", _
            "CORNER & LADA", "DYNAX", "ELCEN", "FEE AND MASON", "FLEXIDER 120", "FLEXIDER 200", _
            "FRONEK", "GRINELL", "HYDRA", "LISEGA", "MITSUBISHI 120", "MITSUBISHI 160", "MYRICKS", _
            "NHK 120", "NHK 160", "NORDON", "NPS INDUSTRIES", "PIPING SERVICES", _
            "PIPING TECH & PRODUCTS", "POWER PIPING", "SANWA TEKKI 120", "SANWA TEKKI 170", _
            "SARATHI", "SPRING SUPPORTS", "SSG", "COMET"}

    Public DFlag As Boolean
    Sub assign(ByVal i As Integer, ByVal DTNode As Integer, ByVal SuppType As String)
        Dim SuppDetails(), SuppDetailsArr() As String
        NodeNum = DTNode
        SuppDetails = SuppType.Split("("c)
        If SuppDetails.GetUpperBound(0) > 0 Then
            SuppDetailsArr = SuppDetails(1).TrimEnd(")"c).Split(":"c)
            AssignSuppDetails(i, SuppDetailsArr)
        End If
        ' When the type lookup failed, HangerType stays empty, so no HTYP appears and the output
        ' falls back as the log message says.
        WriteStr = ",VS=" & Numbof_Hgrs & _
                   HangerType & _
                   ",MLV=" & Load_variation & _
                   Short_range & Connected_Node
    End Sub
    ''' <summary>
    ''' i is used only to name the component in the log message. Field index 2 and any index above 4
    ''' are ignored.
    ''' </summary>
    Private Sub AssignSuppDetails(ByVal i As Integer, ByVal Details() As String)
        Dim j As Byte
        Dim idx As Integer
        For j = 0 To Details.GetUpperBound(0)
            If Details(j) <> "" And Details(j) <> " " Then
                Select Case j
                    Case 0 'Hanger Type
                        'Compare with the Types
                        'if not available, append the Log
                        idx = System.Array.IndexOf(HangerTypes, Details(j))
                        If idx <> -1 Then 'FOUND
                            HangerType = ",HTYP=" & idx
                        Else
                            AppendLogArr("Hanger Type '" & Details(j) & _
                                         "' specified for Comp. ID : " & _
                                         element(i).pEtype.ComId & _
                                         " is not Valid. Hence Replaced with Default Hanger.")
                        End If
                    Case 1 'Number of Hangers
                        ' The Byte conversion throws on non-numeric text or values outside 0 to
                        ' 255.
                        Numbof_Hgrs = CType(Details(j), Byte)
                    Case 3 'Load Variation
                        If Details(j) <> "" Then
                            ' A trailing "%" is stripped; "10%" gives MLV=10, while "0" or "0%"
                            ' keeps the default 25.
                            If Convert.ToSingle(Details(j).TrimEnd("%"c)) <> 0 Then
                                Load_variation = CType(Details(j).TrimEnd("%"c), Double)
                            End If
                        End If
                    Case 4 'Short Range
                        ' Only the exact text "1" adds the short-range flag.
                        If Details(j) = "1" Then
                            Short_range = ",SR"
                        End If
                    Case Else

                End Select
            End If
        Next
    End Sub
End Class
