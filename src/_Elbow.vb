''' <summary>
''' Holds one elbow's data, built up from several comma-separated lines passed to Read one at a
''' time. The trimmed fourth field picks the record: "1" is material and weights, "2" is bend
''' radius, angle and miter values, "3" is end 1 and "4" is end 2. Otherwise the line is read as the
''' header when the first field is "EL". Fields persist across calls. The end 2 record borrows NS1,
''' so the "3" line must be read before the "4" line for that fallback to see it.
''' </summary>
Public Class _Elbow
    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public Conn_Id3 As Integer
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
    Public BendRadius As Double
    Public BendAngle As Double
    Public MiterJ As Double
    Public MiterL As Double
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

    Public Function Read(ByVal LineInfo As String) As Boolean
        LineInfoArr = Split(LineInfo, ",")
        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Me.Material = LineInfoArr(4)
                Me.DryWt = Decode_Double(LineInfoArr(5))
                Me.WetWt = Decode_Double(LineInfoArr(6))
                Me.IntenFacAtCen = LineInfoArr(7)
                Me.InsThk = Decode_Double(LineInfoArr(8))
                Me.FittingType = LineInfoArr(9)
                Me.InsulationWt = Decode_Double(LineInfoArr(10))
                ' Fields 11 and 12 are optional; the bound check avoids an index error on shorter
                ' lines, and a non-empty field 11 overrides the InsThk taken from field 8.
                If LineInfoArr.GetUpperBound(0) > 10 AndAlso LineInfoArr(11) <> "" Then Me.InsThk = Decode_Double(LineInfoArr(11))
                If LineInfoArr.GetUpperBound(0) > 11 AndAlso LineInfoArr(12) <> "" Then Me.InsDen = Decode_Double(LineInfoArr(12))
            Case MatProper2
                ' Bend values are decoded without the empty-field check that the end records use.
                Me.BendRadius = Decode_Double(LineInfoArr(4))
                Me.BendAngle = Decode_Double(LineInfoArr(5))
                Me.MiterJ = Decode_Double(LineInfoArr(6))
                Me.MiterL = Decode_Double(LineInfoArr(7))
            Case Arrive
                If LineInfoArr(4) <> "" Then Me.NS1 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD1 = Decode_Double(LineInfoArr(5))
                Me.Connect1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk1 = Decode_Double(LineInfoArr(7))
                Me.Rating1 = LineInfoArr(8)
                Me.SegId1 = LineInfoArr(9).Trim()
                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then Return False
            Case Leave
                If LineInfoArr(4) <> "" Then Me.NS2 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD2 = Decode_Double(LineInfoArr(5))
                Me.Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk2 = Decode_Double(LineInfoArr(7))
                Me.Rating2 = LineInfoArr(8)
                Me.SegId2 = LineInfoArr(9).Trim()
                ' An end 2 with a zero nominal size takes end 1's size: on a fresh instance, NS1 =
                ' 6 and an empty field 4 give NS2 = 6 before the check runs.
                If Me.NS2 = 0.0 Then Me.NS2 = Me.NS1
                If Not CheckDimensions(LineInfoArr(2), NS2, OD2, WallThk2) Then Return False
            Case Else
                ' The header gives three connection ids from fields 5 to 7.
                If LineInfoArr(0).Trim = "EL" Then
                    Me.ComId = LineInfoArr(1)
                    Me.PipeSpec = LineInfoArr(2)
                    Me.Code = LineInfoArr(4)
                    Me.Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Me.Conn_Id2 = Decode_Integer(LineInfoArr(6))
                    Me.Conn_Id3 = Decode_Integer(LineInfoArr(7))
                End If
        End Select
        ' True is also returned for lines that match no record and set no public field.
        Return True

    End Function
End Class
