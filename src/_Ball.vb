''' <summary>
''' Fills one ball-joint record from several comma-separated lines passed one at a time to Read, and
''' field 3 of each line chooses which members that line sets: "1" gives material data, "2" gives
''' six stiffnesses, "4" gives local axes, and any other value is read as a "BA" header line. The
''' header line must be read before the "1" line, because that branch only replaces SupportType
''' after the header has set it.
''' </summary>
Public Class _Ball
    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public SupportType As String
    Public BrName As String
    Public Material As String
    Public Weight As String
    Public HangerType As String
    Public SymbolId As String

    Public K1 As Double
    Public K2 As Double
    Public K3 As Double
    Public Kp1 As Double
    Public Kp2 As Double
    Public Kp3 As Double

    Public Local_X As String
    Public Local_Y As String

    Private LineInfoArr() As String
    Private Const MatProper1 As String = "1"
    Private Const MatProper2 As String = "2"
    Private Const MatProper3 As String = "4"

    Public Sub Read(ByVal LineInfo As String)
        LineInfoArr = Split(LineInfo, ",")
        ' Only field 3 is trimmed for matching, so the stored values keep any spaces around them.
        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Material = LineInfoArr(4)
                Weight = LineInfoArr(5)
                ' A "99" in field 6 keeps the support type that the header set.
                If SupportType <> "" And LineInfoArr(6) <> "99" Then SupportType = LineInfoArr(6)
                SymbolId = LineInfoArr(7)
                Exit Sub
            Case MatProper2
                K1 = Decode_Double(LineInfoArr(4))
                K2 = Decode_Double(LineInfoArr(5))
                K3 = Decode_Double(LineInfoArr(6))
                Kp1 = Decode_Double(LineInfoArr(7))
                Kp2 = Decode_Double(LineInfoArr(8))
                Kp3 = Decode_Double(LineInfoArr(9))
                Exit Sub
            Case MatProper3
                ' Each axis stays as "x,y,z" text, so fields 4 to 6 holding 1, 0 and 0 give
                ' "1,0,0".
                Local_X = LineInfoArr(4) & "," & LineInfoArr(5) & "," & LineInfoArr(6)
                Local_Y = LineInfoArr(7) & "," & LineInfoArr(8) & "," & LineInfoArr(9)
                Exit Sub
            Case Else
                ' A line whose field 3 is none of the three codes and whose field 0 is not "BA"
                ' changes nothing.
                If LineInfoArr(0).Trim = "BA" Then
                    ComId = LineInfoArr(1)
                    PipeSpec = LineInfoArr(2)
                    Code = LineInfoArr(4)
                    Conn_Id1 = Decode_Double(LineInfoArr(5))
                    Conn_Id2 = Decode_Double(LineInfoArr(6))
                    SupportType = LineInfoArr(7)
                End If
        End Select
    End Sub
End Class
