''' <summary>
''' One load case, assembled from the MLOAD, LOAD or LSET lines that share its reference (field 1).
''' Field 3 selects the record, as in the element readers: "1" operating temperature, pressure and
''' specific gravity; "3" design temperature and pressure.
''' </summary>
Public Class _Loads
    Public ComId As String
    Public T1 As Double
    Public P1 As Double
    Public T3 As Double
    Public P3 As Double
    Public Specific_Gravity As Double

    Private LineInfoArr() As String
    Private Const Operating As String = "1"
    Private Const Design As String = "3"

    Public Sub Read(ByVal LineInfo As String)
        LineInfoArr = Split(LineInfo, ",")
        ComId = LineInfoArr(1).Trim
        If LineInfoArr.GetUpperBound(0) < 3 Then Exit Sub
        Select Case LineInfoArr(3).Trim
            Case Operating
                T1 = Decode_Double(LineInfoArr(4))
                P1 = Decode_Double(LineInfoArr(5))
                If LineInfoArr.GetUpperBound(0) > 5 AndAlso LineInfoArr(6) <> "" Then Specific_Gravity = Decode_Double(LineInfoArr(6))
            Case Design
                T3 = Decode_Double(LineInfoArr(4))
                P3 = Decode_Double(LineInfoArr(5))
        End Select
    End Sub
End Class
