''' <summary>
''' Builds up one four-way valve's data from several comma-separated records, with one Read call per
''' record. Field 3 of each record picks the block it fills: material properties, operator and valve
''' data, or one of four connection ends (the arriving end and three leaving ends), each with its
''' own numbered set of fields. A record whose block code matches none of these is treated as a
''' header only when field 0 is "4W". Fields keep their values across calls, so a later record for
''' the same block overwrites earlier values. Read returns False only when CheckDimensions rejects
''' an end's sizes.
''' </summary>
Public Class _Valve_4Way
    Public ComId As String, PipeSpec As String, Code As String
    Public Conn_Id1 As Integer, Conn_Id2 As Integer, Conn_Id3 As Integer, Conn_Id4 As Integer, Conn_Id5 As Integer
    Public Material As String, DryWt As Double, WetWt As Double, IntenFacAtCen As String, SymbolId As String, FittingType As String
    Public InsulationWt As Double, BrName As String
    Public InsThk As Double, InsDen As Double
    Public OperatorWt As Double, ValveType As String, ValveAngle As String
    Public NS1 As Double, OD1 As Double, Connect1 As String, WallThk1 As Double, Rating1 As String, SegId1 As String
    Public NS2 As Double, OD2 As Double, Connect2 As String, WallThk2 As Double, Rating2 As String, SegId2 As String
    Public NS3 As Double, OD3 As Double, Connect3 As String, WallThk3 As Double, Rating3 As String, SegId3 As String
    Public NS4 As Double, OD4 As Double, Connect4 As String, WallThk4 As Double, Rating4 As String, SegId4 As String
    Public Totalwt As Double, Flag As Boolean
    ''' <summary>
    ''' Holds the split fields of the most recent record only; it is replaced on each Read call.
    ''' </summary>
    Dim LineInfoArr() As String

    ''' <summary>
    ''' Block codes are compared with the trimmed field 3 of each record.
    ''' </summary>
    Private Const MatProper1 As String = "1"
    Private Const MatProper2 As String = "2"
    Private Const Arrive As String = "3"
    Private Const Leave1 As String = "4"
    Private Const Leave2 As String = "5"
    Private Const Leave3 As String = "6"

    Public Function Read(ByVal LineInfo As String) As Boolean

        ' Split leaves the fields untrimmed, and a record with fewer than four fields makes the
        ' index 3 lookup throw.
        LineInfoArr = Split(LineInfo, ",")
        Dim Block As String = LineInfoArr(3).Trim()

        Select Case Block
            Case MatProper1
                Material = LineInfoArr(4) : DryWt = Decode_Double(LineInfoArr(5))
                WetWt = Decode_Double(LineInfoArr(6)) : IntenFacAtCen = LineInfoArr(7) : InsThk = Decode_Double(LineInfoArr(8))
                FittingType = LineInfoArr(9) : InsulationWt = Decode_Double(LineInfoArr(10))
                ' Columns 11 and 12 are optional; when column 11 is present and non-empty, it
                ' replaces the insulation thickness already read from column 8.
                If LineInfoArr.GetUpperBound(0) > 10 Then If LineInfoArr(11) <> "" Then InsThk = Decode_Double(LineInfoArr(11))
                If LineInfoArr.GetUpperBound(0) > 11 Then If LineInfoArr(12) <> "" Then InsDen = Decode_Double(LineInfoArr(12))
            Case MatProper2
                ' An empty numeric field leaves the earlier value untouched, which is zero if no
                ' earlier record set it.
                If LineInfoArr(4) <> "" Then OperatorWt = Decode_Double(LineInfoArr(4))
                ValveType = LineInfoArr(5) : ValveAngle = LineInfoArr(6)
                ' An angle written with commas was broken apart by Split; when field 8 exists,
                ' fields 6, 7 and 8 are joined again, so fields "a", "b", "c" give ValveAngle
                ' "a,b,c".
                If LineInfoArr.GetUpperBound(0) > 7 Then ValveAngle = LineInfoArr(6) & "," & LineInfoArr(7) & "," & LineInfoArr(8)
            Case Arrive
                If LineInfoArr(4) <> "" Then NS1 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then OD1 = Decode_Double(LineInfoArr(5))
                Connect1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then WallThk1 = Decode_Double(LineInfoArr(7))
                Rating1 = LineInfoArr(8) : SegId1 = LineInfoArr(9).Trim()
                ' Field 2 is checked together with the sizes just parsed. A False result ends Read
                ' with failure, but the fields of this end that were already assigned keep their
                ' new values.
                If CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) = False Then Return False
            Case Leave1
                If LineInfoArr(4) <> "" Then NS2 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then OD2 = Decode_Double(LineInfoArr(5))
                Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then WallThk2 = Decode_Double(LineInfoArr(7))
                Rating2 = LineInfoArr(8) : SegId2 = LineInfoArr(9).Trim()
                If CheckDimensions(LineInfoArr(2), NS2, OD2, WallThk2) = False Then Return False
            Case Leave2
                If LineInfoArr(4) <> "" Then NS3 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then OD3 = Decode_Double(LineInfoArr(5))
                Connect3 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then WallThk3 = Decode_Double(LineInfoArr(7))
                Rating3 = LineInfoArr(8) : SegId3 = LineInfoArr(9).Trim()
                If CheckDimensions(LineInfoArr(2), NS3, OD3, WallThk3) = False Then Return False
            Case Leave3
                If LineInfoArr(4) <> "" Then NS4 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then OD4 = Decode_Double(LineInfoArr(5))
                Connect4 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then WallThk4 = Decode_Double(LineInfoArr(7))
                Rating4 = LineInfoArr(8) : SegId4 = LineInfoArr(9).Trim()
                If CheckDimensions(LineInfoArr(2), NS4, OD4, WallThk4) = False Then Return False
            Case Else
                ' Only a record tagged "4W" sets the identity and the five connection ids; other
                ' unmatched records change nothing and still return True.
                If LineInfoArr(0).Trim() = "4W" Then
                    ComId = LineInfoArr(1) : PipeSpec = LineInfoArr(2) : Code = LineInfoArr(4)
                    Conn_Id1 = Decode_Integer(LineInfoArr(5)) : Conn_Id2 = Decode_Integer(LineInfoArr(6)) : Conn_Id3 = Decode_Integer(LineInfoArr(7))
                    Conn_Id4 = Decode_Integer(LineInfoArr(8)) : Conn_Id5 = Decode_Integer(LineInfoArr(9))
                End If
        End Select
        Return True

    End Function

End Class
