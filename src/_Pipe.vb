''' <summary>
''' Holds one pipe run's data, built from several comma-separated lines passed to Read one at a
''' time. The trimmed fourth field selects material and unit weights ("1"), end 1 ("3") or end 2
''' ("4"). When the first field is "PI", the line is instead read as the header, with two connection
''' ids. Fields persist across calls, and only the end 1 record can make Read return False.
''' </summary>
Public Class _Pipe
    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public Material As String
    Public DryUnitWt As Double
    Public WetUnitWt As Double
    Public IntenFacAtCen As String
    Public SymbolId As String
    Public InsulationUnitWt As Double
    Public BrName As String
    Public InsThk As Double
    Public InsDen As Double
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
    Private Const Arrive As String = "3"
    Private Const Leave As String = "4"

    Public Function Read(ByVal LineInfo As String) As Boolean
        LineInfoArr = Split(LineInfo, ",")
        ' A line with fewer than four fields throws on index 3 before any case runs.
        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Me.Material = LineInfoArr(4)
                Me.DryUnitWt = Decode_Double(LineInfoArr(5))
                Me.WetUnitWt = Decode_Double(LineInfoArr(6))
                Me.IntenFacAtCen = LineInfoArr(7)
                Me.InsThk = Decode_Double(LineInfoArr(8))
                ' Field 9 is skipped here, and insulation weight is read from field 10; a
                ' non-empty field 11, present only on lines of 12 or more fields, replaces InsThk
                ' from field 8.
                Me.InsulationUnitWt = Decode_Double(LineInfoArr(10))
                If LineInfoArr.GetUpperBound(0) > 10 AndAlso LineInfoArr(11) <> "" Then Me.InsThk = Decode_Double(LineInfoArr(11))
                If LineInfoArr.GetUpperBound(0) > 11 AndAlso LineInfoArr(12) <> "" Then Me.InsDen = Decode_Double(LineInfoArr(12))
            Case Arrive
                If LineInfoArr(4) <> "" Then Me.NS1 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD1 = Decode_Double(LineInfoArr(5))
                Me.Connect1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk1 = Decode_Double(LineInfoArr(7))
                Me.Rating1 = LineInfoArr(8)
                Me.SegId1 = LineInfoArr(9).Trim()
                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then Return False
            ' End 2 is stored without CheckDimensions and without defaults from end 1, so an empty
            ' size field keeps its earlier or zero value.
            Case Leave
                If LineInfoArr(4) <> "" Then Me.NS2 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD2 = Decode_Double(LineInfoArr(5))
                Me.Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk2 = Decode_Double(LineInfoArr(7))
                Me.Rating2 = LineInfoArr(8)
                Me.SegId2 = LineInfoArr(9).Trim()
            Case Else
                ' A line whose field 3 matches no code is ignored unless its first field is "PI".
                If LineInfoArr(0).Trim = "PI" Then
                    Me.ComId = LineInfoArr(1)
                    Me.PipeSpec = LineInfoArr(2)
                    Me.Code = LineInfoArr(4)
                    Me.Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Me.Conn_Id2 = Decode_Integer(LineInfoArr(6))
                End If
        End Select
        Return True
    End Function
End Class
