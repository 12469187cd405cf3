''' <summary>
''' Builds a support record from comma-separated lines fed one at a time to Read, which returns
''' nothing. Field 3 selects which group of fields a line fills: code 1, code 2, code 4, or a header
''' tagged HA, while code 3 has no branch of its own. The header's field order depends on PDSSuite()
''' and on the field count. SupportType can be set by both the header and the code 1 line, so the
''' order of calls decides which value remains.
''' </summary>
Public Class _Support
    Public ComId As String
    Public PipeSpec As String
    Public Code As String
    Public Conn_Id1 As Integer
    Public Conn_Id2 As Integer
    Public SupportType As String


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

        Select Case LineInfoArr(3).Trim
            Case MatProper1
                Material = LineInfoArr(4)
                Weight = LineInfoArr(5)
                ' SupportType is replaced only when it already holds a value and field 6 is not
                ' 99; an empty SupportType is never filled here.
                If SupportType <> "" And LineInfoArr(6) <> "99" Then
                    SupportType = LineInfoArr(6)
                End If
                SymbolId = LineInfoArr(7)
            Case MatProper2
                K1 = Decode_Double(LineInfoArr(4))
                K2 = Decode_Double(LineInfoArr(5))
                K3 = Decode_Double(LineInfoArr(6))
                Kp1 = Decode_Double(LineInfoArr(7))
                Kp2 = Decode_Double(LineInfoArr(8))
                Kp3 = Decode_Double(LineInfoArr(9))
            Case MatProper3
                ' Three fields are joined back into one comma-separated string, e.g. 1, 0, 0
                ' become 1,0,0.
                Local_X = LineInfoArr(4) + "," + LineInfoArr(5) + "," + LineInfoArr(6)
                Local_Y = LineInfoArr(7) + "," + LineInfoArr(8) + "," + LineInfoArr(9)
            Case Else
                If LineInfoArr(0).Trim = "HA" Then
                    ComId = LineInfoArr(1)
                    PipeSpec = LineInfoArr(2)
                    Code = LineInfoArr(4)
                    ' For eight fields (upper bound 7), PDSSuite() decides whether the type comes
                    ' before or after the two connection ids. CInt rounds half to even, so a
                    ' decoded 2.5 becomes 2.
                    If LineInfoArr.GetUpperBound(0) = 7 Then
                        If PDSSuite() Then
                            SupportType = LineInfoArr(5)
                            Conn_Id1 = CInt(Decode_Double(LineInfoArr(6)))
                            Conn_Id2 = CInt(Decode_Double(LineInfoArr(7)))
                        Else
                            Conn_Id1 = CInt(Decode_Double(LineInfoArr(5)))
                            Conn_Id2 = CInt(Decode_Double(LineInfoArr(6)))
                            SupportType = LineInfoArr(7)
                        End If

                    End If
                    ' Exactly 7 fields carry no type. Only PDS2KP gets the "Hanger" default;
                    ' other values leave SupportType as it was.
                    If LineInfoArr.GetUpperBound(0) = 6 And PDSSuite() = True Then
                        Conn_Id1 = CInt(Decode_Double(LineInfoArr(5)))
                        Conn_Id2 = CInt(Decode_Double(LineInfoArr(6)))
                        If pcode = PDS2KP Then
                            SupportType = "Hanger"
                            AppendLogArr("Support Type is not specified for Comp. Id " & ComId & ". Hence by default support type is transfered as 'Hanger'.")
                        End If
                    End If
                End If
        End Select
    End Sub
End Class
