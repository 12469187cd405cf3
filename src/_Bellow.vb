''' <summary>
''' Collects one bellow component's data from several comma-separated text records. Read is called
''' once per record and fills a different group of fields depending on the record kind, so the
''' object builds up header, material and both end-connection data across calls. Fields not present
''' in a given record keep whatever earlier calls stored.
''' </summary>
Public Class _Bellow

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
    ''' <summary>
    ''' Record-kind codes compared against field 3 of each line: material properties, arriving end
    ''' (end 1) and leaving end (end 2).
    ''' </summary>
    Private Const MatProper1 As String = "1"
    Private Const Arrive As String = "3"
    Private Const Leave As String = "4"

    ''' <summary>
    ''' Returns False only when an arriving-end record fails CheckDimensions; every other record,
    ''' unrecognised ones included, returns True. Empty numeric fields are skipped, so the prior
    ''' value (0 on a new object) remains.
    ''' </summary>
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
                ' Fields 11 and 12 are optional: when present and non-empty, field 11 overrides
                ' the insulation thickness from field 8 and field 12 sets the insulation density.
                If LineInfoArr.GetUpperBound(0) > 10 Then If Not LineInfoArr(11) = "" Then Me.InsThk = Decode_Double(LineInfoArr(11))
                If LineInfoArr.GetUpperBound(0) > 11 Then If Not LineInfoArr(12) = "" Then Me.InsDen = Decode_Double(LineInfoArr(12))
            Case Arrive
                If Not LineInfoArr(4) = "" Then Me.NS1 = Decode_Double(LineInfoArr(4))
                If Not LineInfoArr(5) = "" Then Me.OD1 = Decode_Double(LineInfoArr(5))
                Me.EndPreparation1 = LineInfoArr(6) : If Not LineInfoArr(7) = "" Then Me.WallThk1 = Decode_Double(LineInfoArr(7))
                ' Only the arriving end is validated, using field 2 with the nominal size, OD and
                ' wall thickness just parsed.
                Me.Rating1 = LineInfoArr(8) : Me.SegId1 = LineInfoArr(9).Trim : If Not CheckDimensions(LineInfoArr(2), Me.NS1, Me.OD1, Me.WallThk1) Then Return False
            Case Leave
                If Not LineInfoArr(4) = "" Then Me.NS2 = Decode_Double(LineInfoArr(4))
                If Not LineInfoArr(5) = "" Then Me.OD2 = Decode_Double(LineInfoArr(5))
                Me.EndPreparation2 = LineInfoArr(6) : If Not LineInfoArr(7) = "" Then Me.WallThk2 = Decode_Double(LineInfoArr(7))
                Me.Rating2 = LineInfoArr(8) : Me.SegId2 = LineInfoArr(9).Trim
            Case Else
                ' A line whose field 3 matches none of the codes is stored only when field 0 is
                ' 'BL'; fields 5 and 6 give the two connection ids.
                If LineInfoArr(0).Trim = "BL" Then
                    Me.ComId = LineInfoArr(1) : Me.PipeSpec = LineInfoArr(2) : Me.Code = LineInfoArr(4)
                    Me.Conn_Id1 = Decode_Integer(LineInfoArr(5)) : Me.Conn_Id2 = Decode_Integer(LineInfoArr(6))
                End If

        End Select

        Return True
    End Function

End Class
Public Class _ST_OLET

    Public NodeNum As Integer
    Private Olet As Boolean
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    ''' <summary>
    ''' Sets the node number and the text fragment ',KW' to be written for it.
    ''' </summary>
    Public Sub assign(ByVal DTNode As Integer)
        Me.NodeNum = DTNode
        Me.WriteStr = ",KW"
    End Sub

End Class
