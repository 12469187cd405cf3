''' <summary>
''' Parses a three-way valve's comma-separated lines, one per Read call, into public fields. Field 3
''' chooses a material, operator and angle, arrive, or one of two leave records, and a 3W-tagged
''' header gives identity and four connection ids. Each call writes only its own record's fields, so
''' the instance fills up over several calls. All three ends go through CheckDimensions, and a False
''' from any of them stops that call with False.
''' </summary>
Public Class _Valve_3Way

    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public Conn_Id3 As Integer
    Public Conn_Id4 As Integer

    Public Material As String
    Public DryWt As Double
    Public WetWt As Double
    Public IntenFacAtCen As Double
    Public SymbolId As Double
    Public FittingType As String
    Public InsulationWt As Double
    Public BrName As String
    Public InsThk As Double
    Public InsDen As Double

    Public OperatorWt As Double
    Public ValveType As String
    Public ValveAngle As String

    Public NS1 As Double
    Public OD1 As Double
    Public Connect1 As String
    Public WallThk1 As Double
    Public Rating1 As String
    Public SegId1 As String

    Public NS2 As Double
    Public OD2 As Double
    Public Connect2 As String
    Public WallThk2 As Double
    Public Rating2 As String
    Public SegId2 As String

    Public NS3 As Double
    Public OD3 As Double
    Public Connect3 As String
    Public WallThk3 As Double
    Public Rating3 As String
    Public SegId3 As String

    Public Totalwt As Double
    Public Flag As Boolean

    Private LineInfoArr() As String

    Private Const MatProper1 As String = "1"
    Private Const MatProper2 As String = "2"
    Private Const Arrive As String = "3"
    Private Const Leave1 As String = "4"
    Private Const Leave2 As String = "5"


    Public Function Read(ByVal LineInfo As String) As Boolean
        LineInfoArr = Split(LineInfo, ",")

        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Material = LineInfoArr(4)
                DryWt = Decode_Double(LineInfoArr(5))
                WetWt = Decode_Double(LineInfoArr(6))
                IntenFacAtCen = Decode_Double(LineInfoArr(7))
                InsThk = Decode_Double(LineInfoArr(8))
                FittingType = LineInfoArr(9)
                InsulationWt = Decode_Double(LineInfoArr(10))
                ' A non-empty field 11 on a line of 12 or more fields replaces InsThk from field
                ' 8; field 12 on a line of 13 or more fields sets InsDen.
                If LineInfoArr.GetUpperBound(0) > 10 Then
                    If LineInfoArr(11) <> "" Then
                        InsThk = Decode_Double(LineInfoArr(11))
                    End If
                End If
                If LineInfoArr.GetUpperBound(0) > 11 Then
                    If LineInfoArr(12) <> "" Then
                        InsDen = Decode_Double(LineInfoArr(12))
                    End If
                End If

            Case MatProper2
                ' An empty operator weight keeps the earlier OperatorWt, 0 on a new instance.
                If LineInfoArr(4) <> "" Then
                    OperatorWt = Decode_Double(LineInfoArr(4))
                End If
                ValveType = LineInfoArr(5)
                ValveAngle = LineInfoArr(6)
                ' Nine or more fields mean the angle was split by the comma separator, so fields 6
                ' to 8 are joined again, e.g. 1, 0, 0 give 1,0,0; eight fields keep only field 6.
                If LineInfoArr.GetUpperBound(0) > 7 Then
                    ValveAngle = LineInfoArr(6) & "," & LineInfoArr(7) & "," & LineInfoArr(8)
                End If

            Case Arrive
                ' Blank numeric fields are skipped, so each end keeps values from earlier calls,
                ' or 0 on a new instance.
                If LineInfoArr(4) <> "" Then
                    NS1 = Decode_Double(LineInfoArr(4))
                End If
                If LineInfoArr(5) <> "" Then
                    OD1 = Decode_Double(LineInfoArr(5))
                End If
                Connect1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then
                    WallThk1 = Decode_Double(LineInfoArr(7))
                End If
                Rating1 = LineInfoArr(8)
                SegId1 = LineInfoArr(9).Trim

                ' A False from CheckDimensions for field 2 and this end's values ends the call
                ' with False after the end's fields were already written.
                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then
                    Return False
                End If
            Case Leave1
                If LineInfoArr(4) <> "" Then
                    NS2 = Decode_Double(LineInfoArr(4))
                End If
                If LineInfoArr(5) <> "" Then
                    OD2 = Decode_Double(LineInfoArr(5))
                End If
                Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then
                    WallThk2 = Decode_Double(LineInfoArr(7))
                End If
                Rating2 = LineInfoArr(8)
                SegId2 = LineInfoArr(9).Trim

                If Not CheckDimensions(LineInfoArr(2), NS2, OD2, WallThk2) Then
                    Return False
                End If
            Case Leave2
                ' The second leave end fills the NS3 to SegId3 group and is checked like the
                ' first.
                If LineInfoArr(4) <> "" Then
                    NS3 = Decode_Double(LineInfoArr(4))
                End If
                If LineInfoArr(5) <> "" Then
                    OD3 = Decode_Double(LineInfoArr(5))
                End If
                Connect3 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then
                    WallThk3 = Decode_Double(LineInfoArr(7))
                End If
                Rating3 = LineInfoArr(8)
                SegId3 = LineInfoArr(9).Trim

                If Not CheckDimensions(LineInfoArr(2), NS3, OD3, WallThk3) Then
                    Return False
                End If
            Case Else
                ' The header needs at least nine fields because fields 5 to 8 are all read with no
                ' bound check; a tag other than 3W leaves everything as it was.
                If LineInfoArr(0).Trim = "3W" Then
                    ComId = LineInfoArr(1)
                    PipeSpec = LineInfoArr(2)
                    Code = LineInfoArr(4)
                    Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Conn_Id2 = Decode_Integer(LineInfoArr(6))
                    Conn_Id3 = Decode_Integer(LineInfoArr(7))
                    Conn_Id4 = Decode_Integer(LineInfoArr(8))

                End If
        End Select
        ' Header, material, operator and passing end records all end here with True.
        Return True
    End Function


End Class
