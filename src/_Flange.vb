''' <summary>
''' Holds one flange's data, collected from several comma-separated lines that are each given to
''' Read in turn. The trimmed fourth field selects material ("1"), end 1 ("3") or end 2 ("4"). When
''' the first field is "FL", the line is instead read as the header, with two connection ids. Values
''' persist across calls. An end 2 with no size copies its missing values from end 1, so end 1's
''' line must come first.
''' </summary>
Public Class _Flange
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
        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Me.Material = LineInfoArr(4)
                Me.DryWt = Decode_Double(LineInfoArr(5))
                Me.WetWt = Decode_Double(LineInfoArr(6))
                Me.IntenFacAtCen = LineInfoArr(7)
                Me.InsThk = Decode_Double(LineInfoArr(8))
                Me.FittingType = LineInfoArr(9)
                Me.InsulationWt = Decode_Double(LineInfoArr(10))
                ' A non-empty optional field 11 replaces the InsThk read from field 8; lines of 11
                ' or fewer fields keep field 8's value.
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
            Case Leave
                If LineInfoArr(4) <> "" Then Me.NS2 = Decode_Double(LineInfoArr(4))
                If LineInfoArr(5) <> "" Then Me.OD2 = Decode_Double(LineInfoArr(5))
                Me.Connect2 = LineInfoArr(6)
                If LineInfoArr(7) <> "" Then Me.WallThk2 = Decode_Double(LineInfoArr(7))
                Me.Rating2 = LineInfoArr(8)
                Me.SegId2 = LineInfoArr(9).Trim()
                ' When NS2 is 0, a zero wall thickness and then a zero OD are copied from end 1;
                ' NS2 itself is filled last because both tests rely on it still being 0.
                If Me.NS2 = 0.0 And Me.WallThk2 = 0.0 Then
                    Me.WallThk2 = Me.WallThk1
                End If
                ' Example: on a fresh instance, NS1 = 4 and OD1 = 4.5 with an end 2 line whose
                ' fields 4 and 5 are empty give OD2 = 4.5 and NS2 = 4.
                If Me.NS2 = 0.0 And Me.OD2 = 0.0 Then Me.OD2 = Me.OD1
                If Me.NS2 = 0.0 Then Me.NS2 = Me.NS1

                ' The check sees the filled-in values, so a bare end 2 is validated with end 1's
                ' dimensions.
                If Not CheckDimensions(LineInfoArr(2), NS2, OD2, WallThk2) Then Return False
            Case Else
                If LineInfoArr(0).Trim = "FL" Then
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
