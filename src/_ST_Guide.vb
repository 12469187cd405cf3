''' <summary>
''' Turns a guide support string into a ",G" fragment carrying friction, stiffness and an optional
''' gap. The defaults are MU=0.3 and rigid stiffness. For example, "GUIDE(100:5:0.2)" gives
''' ",G,MU=0.2,STIFF=100,GGAP=5".
''' </summary>
Public Class _ST_Guide
    Public NodeNum As Integer
    Dim Mu As String = ",MU=0.3"
    Dim Stiffness As String = ",STIFF=RIGID"
    Dim Gap As String
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim SuppDetails(), SuppDetailsArr() As String
        NodeNum = DTNode
        SuppDetails = SuppType.Split("("c)
        ' Without a "(" in SuppType, only the defaults are written.
        If SuppDetails.GetUpperBound(0) > 0 Then
            SuppDetailsArr = SuppDetails(1).TrimEnd(")"c).Split(":"c)
            AssignSuppDetails(SuppDetailsArr)
        End If
        WriteStr = ",G" & Mu & Stiffness & Gap

    End Sub
    Private Sub AssignSuppDetails(ByVal SuppDetails() As String)
        Dim i As Byte
        For i = 0 To SuppDetails.GetUpperBound(0)
            ' Blank and single-space entries keep the defaults. Stiffness "R" also keeps RIGID,
            ' and entries past the third are ignored.
            If SuppDetails(i) <> "" And SuppDetails(i) <> " " Then
                Select Case i
                    Case 0 'Stiffness
                        If SuppDetails(i) <> "R" Then
                            Stiffness = ",STIFF=" & SuppDetails(i)
                        End If
                    Case 1 'Gap 
                        Gap = ",GGAP=" & SuppDetails(i)
                    Case 2 'Friction Coefficent
                        Mu = ",MU=" & SuppDetails(i)
                End Select
            End If
        Next
    End Sub
End Class
