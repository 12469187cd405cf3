''' <summary>
''' Reads a valve's comma-separated lines, one per call, into public fields. Field 3 chooses between
''' material, operator and angle, arrive and leave records, and a VA-tagged header gives identity
''' and two or three connection ids. State builds up across calls, with each call changing only its
''' own record's fields. Unlike the tee and reducer, IntenFacAtCen is decoded as a number here.
''' </summary>
Public Class _Valve

    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public Conn_Id3 As Integer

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


    Private LineInfoArr() As String

    Private Const MatProper1 As String = "1"
    Private Const MatProper2 As String = "2"
    Private Const Arrive As String = "3"
    Private Const Leave As String = "4"


    ''' <summary>
    ''' Returns False only when the arrive end fails CheckDimensions.
    ''' </summary>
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
                ' InsThk from field 8 is overwritten by a non-empty field 11 on lines of 12 or
                ' more fields; InsDen needs 13 or more fields.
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
                ' An empty operator weight leaves OperatorWt unchanged rather than decoding the
                ' empty text.
                If LineInfoArr(4) <> "" Then
                    OperatorWt = Decode_Double(LineInfoArr(4))
                End If
                ValveType = LineInfoArr(5)
                ValveAngle = LineInfoArr(6)
                ' With nine or more fields the angle spans fields 6 to 8 and is rejoined with
                ' commas, e.g. 0, 90, 0 give 0,90,0; with exactly eight fields, field 7 is ignored
                ' and only field 6 is kept.
                If LineInfoArr.GetUpperBound(0) > 7 Then
                    ValveAngle = LineInfoArr(6) & "," & LineInfoArr(7) & "," & LineInfoArr(8)
                End If


            Case Arrive
                ' Each numeric end field is decoded only when non-empty, so a blank keeps NS1, OD1
                ' or WallThk1 as earlier calls set them.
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

                ' Field 2 plus the decoded NS1, OD1 and WallThk1 are passed; the end's fields are
                ' already stored when False comes back.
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


            Case Else
                If LineInfoArr(0).Trim = "VA" Then
                    ComId = LineInfoArr(1)
                    PipeSpec = LineInfoArr(2)
                    Code = LineInfoArr(4)
                    Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Conn_Id2 = Decode_Integer(LineInfoArr(6))
                    ' Conn_Id3 is read only from lines of eight or more fields; shorter headers
                    ' leave it at its earlier value, 0 on a new instance.
                    If LineInfoArr.GetUpperBound(0) > 6 Then
                        Conn_Id3 = Decode_Integer(LineInfoArr(7))
                    End If
                End If
        End Select

        Return True
    End Function
End Class
