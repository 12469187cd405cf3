''' <summary>
''' Fills one reducer's properties from comma-separated lines, one line per Read call, so a single
''' instance gathers a header, two property records and two end records over several calls. Field 3
''' picks the record kind, and each kind writes only its own fields, leaving the rest as earlier
''' calls set them. Both end records go through CheckDimensions, and a False from it is the only way
''' Read reports failure.
''' </summary>
Public Class _Reducer_Concentric

    'Reducer Concentric

    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer

    Public Material As String
    Public DryWt As Double
    Public WetWt As Double
    Public IntenFacAtCen As String
    Public SymbolId As String
    Public FittingType As String
    Public InsulationWt As Double
    Public BrName As String
    Public InsThk As Double
    Public InsDen As Double

    Public FlareRadLarge As String
    Public LenLargeEndCyl As String
    Public FlareRadSmall As String
    Public LenSmallEndCyl As String
    Public ConeAngle As Double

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

    ''' <summary>
    ''' Holds the fields of the most recent line only and is replaced on every Read call.
    ''' </summary>
    Private LineInfoArr() As String


    ''' <summary>
    ''' Record-kind codes compared with the trimmed field 3; any other value falls to the header
    ''' branch.
    ''' </summary>
    Private Const MatProper1 As String = "1"
    Private Const MatProper2 As String = "2"
    Private Const Arrive As String = "3"
    Private Const Leave As String = "4"

    Public Function Read(ByVal LineInfo As String) As Boolean

        LineInfoArr = Split(LineInfo, ",")

        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Material = LineInfoArr(4)
                DryWt = Decode_Double(LineInfoArr(5))
                WetWt = Decode_Double(LineInfoArr(6))
                IntenFacAtCen = LineInfoArr(7)
                ' Field 8 sets InsThk first; when the line has 12 or more fields and field 11 is
                ' non-empty, that value replaces it, e.g. field 8 = 0.5 and field 11 = 2 leaves 2.
                InsThk = Decode_Double(LineInfoArr(8))
                FittingType = LineInfoArr(9)
                InsulationWt = Decode_Double(LineInfoArr(10))
                ' The bound checks let 11-field lines pass without an index error, but fields 4 to
                ' 10 must still exist.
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
                FlareRadLarge = LineInfoArr(4)
                LenLargeEndCyl = LineInfoArr(5)
                FlareRadSmall = LineInfoArr(6)
                LenSmallEndCyl = LineInfoArr(7)
                ' An empty cone-angle field keeps the earlier ConeAngle, 0 on a new instance; the
                ' four flare and length values stay raw strings.
                If LineInfoArr(8) <> "" Then
                    ConeAngle = Decode_Double(LineInfoArr(8))
                End If
            Case Arrive
                ' Empty numeric end fields are skipped rather than decoded, so the earlier NS1,
                ' OD1 or WallThk1 stays in place.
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

                ' Field 2 and the decoded values go to CheckDimensions; on False, Read returns
                ' False even though this end's fields are already stored.
                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then
                    Return False
                End If
            Case Leave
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
            Case Else
                ' Header lines carry no kind code in field 3; only tags RD and ER fill the
                ' identity and connection ids, and any other tag changes nothing while Read still
                ' returns True.
                If LineInfoArr(0).Trim = "RD" Or LineInfoArr(0).Trim = "ER" Then

                    ComId = LineInfoArr(1)
                    PipeSpec = LineInfoArr(2)
                    Code = LineInfoArr(4)
                    Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Conn_Id2 = Decode_Integer(LineInfoArr(6))

                End If
        End Select

        Return True
    End Function

End Class
