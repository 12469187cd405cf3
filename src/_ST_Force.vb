''' <summary>
''' Parses a semicolon-separated support string into force and moment fragments and joins them into
''' WriteStr for the given node. For example, "FORCE(10:20:30);MOMENT(1:2:3)" yields
''' ",FOR(10,20,30),MOM(1,2,3)".
''' </summary>
Public Class _ST_Force
    Public NodeNum As Integer
    Dim Fx, Fy, Fz As String
    Dim Mx, My, Mz As String
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim SuppDetails() As String
        NodeNum = DTNode
        SuppDetails = SuppType.Split(";"c)
        ' The six fields are filled only by the keys present, so an absent FORCE or MOMENT part
        ' contributes nothing to WriteStr.
        AssignSuppDetails(SuppDetails)
        WriteStr = Fx & Fy & Fz & _
                   Mx & My & Mz

    End Sub
    ''' <summary>
    ''' Empty parts are skipped, and keys are matched case-insensitively through ToUpper. Parts
    ''' other than FORCE and MOMENT are ignored.
    ''' </summary>
    Private Sub AssignSuppDetails(ByVal SuppDetails() As String)
        Dim i, j As Byte
        Dim spltValues(), SuppDirs() As String
        For i = 0 To SuppDetails.GetUpperBound(0)
            If SuppDetails(i) <> "" Then
                spltValues = SuppDetails(i).Split("("c)
                Select Case spltValues(0).ToUpper
                    Case "FORCE"
                        ' The text after "(" loses its trailing ")" and is split on ":". Only the
                        ' first three values are used; any extra values are ignored.
                        SuppDirs = spltValues(1).TrimEnd(")"c).Split(":"c)
                        For j = 0 To SuppDirs.GetUpperBound(0)
                            Select Case j
                                Case 0
                                    ' The opening "FOR(" rides on the first value and the closing
                                    ' ")" on the third.
                                    Fx = ",FOR(" & SuppDirs(0)
                                Case 1
                                    Fy = "," & SuppDirs(1)
                                Case 2
                                    Fz = "," & SuppDirs(2) & ")"
                            End Select
                        Next
                    Case "MOMENT"
                        SuppDirs = spltValues(1).TrimEnd(")"c).Split(":"c)
                        For j = 0 To SuppDirs.GetUpperBound(0)
                            Select Case j
                                Case 0
                                    Mx = ",MOM(" & SuppDirs(0)
                                Case 1
                                    My = "," & SuppDirs(1)
                                Case 2
                                    Mz = "," & SuppDirs(2) & ")"
                            End Select
                        Next
                End Select
            End If
        Next
    End Sub
End Class
