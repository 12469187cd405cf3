''' <summary>
''' Parses a rigid element's comma-separated lines, one per Read call, into public fields; field 3
''' names the record kind, and a header line is tagged RB in field 0. Each call writes only its own
''' kind's fields, so one instance accumulates material, arrive and leave data across calls. Only
''' the arrive record goes through CheckDimensions, which makes it the single source of a False
''' result.
''' </summary>
Public Class _RigidElement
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

    Public NS1 As Double
    Public OD1 As Double
    Public EndPreparation1 As String
    Public WallThk1 As Double
    Public Rating1 As String
    Public SegId1 As String

    Public NS2 As Double
    Public OD2 As Double
    Public EndPreparation2 As String
    Public WallThk2 As Double
    Public Rating2 As String
    Public SegId2 As String


    Private LineInfoArr() As String

    Private Const MatProper1 As String = "1"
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
                ' InsThk comes from field 8 unless the line has 12 or more fields with a non-empty
                ' field 11, which overwrites it; InsDen likewise needs 13 or more fields.
                InsThk = Decode_Double(LineInfoArr(8))
                FittingType = LineInfoArr(9)
                InsulationWt = Decode_Double(LineInfoArr(10))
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
            Case Arrive
                ' Empty numeric fields leave the earlier value, 0 on a fresh instance, instead of
                ' being decoded.
                If LineInfoArr(4) <> "" Then
                    NS1 = Decode_Double(LineInfoArr(4))
                End If
                If LineInfoArr(5) <> "" Then
                    OD1 = Decode_Double(LineInfoArr(5))
                End If
                EndPreparation1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then
                    WallThk1 = Decode_Double(LineInfoArr(7))
                End If
                Rating1 = LineInfoArr(8)
                ' Trimmed, unlike the other string fields, which keep any surrounding spaces.
                SegId1 = LineInfoArr(9).Trim

                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then
                    Return False
                End If
            ' The leave record is stored without a CheckDimensions call, so leave dimensions never
            ' make Read return False.
            Case Leave
                If LineInfoArr(4) <> "" Then
                    NS2 = Decode_Double(LineInfoArr(4))
                End If
                If LineInfoArr(5) <> "" Then
                    OD2 = Decode_Double(LineInfoArr(5))
                End If
                EndPreparation2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then
                    WallThk2 = Decode_Double(LineInfoArr(7))
                End If
                Rating2 = LineInfoArr(8)
                SegId2 = LineInfoArr(9).Trim

            Case Else
                ' A line with an unknown kind and any tag other than RB changes nothing, and Read
                ' still returns True.
                If LineInfoArr(0).Trim = "RB" Then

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
