''' <summary>
''' Holds one cross fitting's data, built up from several comma-separated lines that are passed to
''' Read one at a time. Read splits each line and switches on the trimmed fourth field. "1" fills
''' the material and weight fields, "3" fills end 1, and "4" to "6" fill ends 2 to 4. Any other
''' value is treated as the header only when the first field is "CR". Each call sets only its own
''' record's fields, so earlier values survive until they are overwritten. Read returns False only
''' when CheckDimensions rejects an end record.
''' </summary>
Public Class _Cross
    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public Conn_Id3 As Integer
    Public Conn_Id4 As Integer
    Public Conn_Id5 As Integer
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
    Public NS4 As Double
    Public OD4 As Double
    Public Connect4 As String
    Public WallThk4 As Double
    Public Rating4 As String
    Public SegId4 As String

    ''' <summary>
    ''' Split fields of the most recent line passed to Read; they are kept between calls but used
    ''' only inside the call that filled them.
    ''' </summary>
    Private LineInfoArr() As String
    ''' <summary>
    ''' Record-kind codes compared with the trimmed fourth field; there is no code "2" here, so such
    ''' a line reaches Case Else.
    ''' </summary>
    Private Const MatProper1 As String = "1"
    Private Const Arrive As String = "3"
    Private Const Leave1 As String = "4"
    Private Const Leave2 As String = "5"
    Private Const Leave3 As String = "6"

    Public Function Read(ByVal LineInfo As String) As Boolean
        LineInfoArr = Split(LineInfo, ",")
        ' Any line with fewer than four fields fails here on index 3 before a case is chosen.
        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Me.Material = LineInfoArr(4)
                Me.DryWt = Decode_Double(LineInfoArr(5))
                Me.WetWt = Decode_Double(LineInfoArr(6))
                Me.IntenFacAtCen = LineInfoArr(7)
                ' InsThk is set from field 8 first and may be replaced by field 11 below; a line
                ' of 11 fields has upper bound 10, so field 8's value stays.
                Me.InsThk = Decode_Double(LineInfoArr(8))
                Me.FittingType = LineInfoArr(9)
                Me.InsulationWt = Decode_Double(LineInfoArr(10))
                If LineInfoArr.GetUpperBound(0) > 10 AndAlso LineInfoArr(11) <> "" Then Me.InsThk = Decode_Double(LineInfoArr(11))
                If LineInfoArr.GetUpperBound(0) > 11 AndAlso LineInfoArr(12) <> "" Then Me.InsDen = Decode_Double(LineInfoArr(12))
            Case Arrive
                ' Empty numeric fields are skipped, which leaves the value from an earlier line,
                ' or 0 on a new instance; text fields are assigned even when empty.
                If LineInfoArr(4) <> "" Then Me.NS1 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD1 = Decode_Double(LineInfoArr(5))
                Me.Connect1 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk1 = Decode_Double(LineInfoArr(7))
                Me.Rating1 = LineInfoArr(8)
                Me.SegId1 = LineInfoArr(9).Trim()
                ' Field 2 of this same line is passed along with the end's dimensions just read; a
                ' rejection returns False after the fields above are already stored.
                If Not CheckDimensions(LineInfoArr(2), NS1, OD1, WallThk1) Then Return False
            Case Leave1
                If LineInfoArr(4) <> "" Then Me.NS2 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD2 = Decode_Double(LineInfoArr(5))
                Me.Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk2 = Decode_Double(LineInfoArr(7))
                Me.Rating2 = LineInfoArr(8)
                Me.SegId2 = LineInfoArr(9).Trim()
                If Not CheckDimensions(LineInfoArr(2), NS2, OD2, WallThk2) Then Return False
            Case Leave2
                If LineInfoArr(4) <> "" Then Me.NS3 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD3 = Decode_Double(LineInfoArr(5))
                Me.Connect3 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk3 = Decode_Double(LineInfoArr(7))
                Me.Rating3 = LineInfoArr(8)
                Me.SegId3 = LineInfoArr(9).Trim()
                If Not CheckDimensions(LineInfoArr(2), NS3, OD3, WallThk3) Then Return False
            Case Leave3
                If LineInfoArr(4) <> "" Then Me.NS4 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD4 = Decode_Double(LineInfoArr(5))
                Me.Connect4 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk4 = Decode_Double(LineInfoArr(7))
                Me.Rating4 = LineInfoArr(8)
                Me.SegId4 = LineInfoArr(9).Trim()
                If Not CheckDimensions(LineInfoArr(2), NS4, OD4, WallThk4) Then Return False
            Case Else
                ' In the header, field 3 is the selector already tested, so its data comes from
                ' fields 1, 2 and 4 to 9, giving five connection ids.
                If LineInfoArr(0).Trim = "CR" Then
                    Me.ComId = LineInfoArr(1)
                    Me.PipeSpec = LineInfoArr(2)
                    Me.Code = LineInfoArr(4)
                    Me.Conn_Id1 = Decode_Integer(LineInfoArr(5))
                    Me.Conn_Id2 = Decode_Integer(LineInfoArr(6))
                    Me.Conn_Id3 = Decode_Integer(LineInfoArr(7))
                    Me.Conn_Id4 = Decode_Integer(LineInfoArr(8))
                    Me.Conn_Id5 = Decode_Integer(LineInfoArr(9))
                End If
        End Select
        Return True
    End Function

End Class
