''' <summary>
''' Turns a limit-stop support string into an ",LS" fragment with lower and upper limits, direction,
''' friction and stiffness. For example, "LIMA(R:-5:10:0.3)" gives
''' ",LS(-5,10),AXIAL,MU=0.3,STIFF=RIGID".
''' </summary>
Public Class _ST_LimitStop
    Public NodeNum As Integer
    Dim Lower_limit As String = "(0.0"
    Dim Upper_limit As String = ",NONE)"
    Dim Mu As String
    Dim Stiffness As String = ",STIFF=RIGID"
    Dim Direction As String
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim SuppDetails(), SuppDetailsArr() As String
        NodeNum = DTNode
        ' SuppType must contain "(", because element 1 of the split is read unconditionally.
        SuppDetails = SuppType.TrimEnd(")"c).Split("("c)
        SuppDetailsArr = SuppDetails(1).Split(":"c)
        AssignSuppDetails(SuppDetailsArr)
        ' The LIMA, LIMY and LIMZ keywords set the direction after AssignSuppDetails runs, so they
        ' override a DV direction given as the fifth field.
        If SuppDetails(0) = "LIMA" _
            Or SuppDetails(0) = "LIMY" _
            Or SuppDetails(0) = "LIMZ" Then
            If SuppDetails(0) = "LIMA" Then
                Direction = ",AXIAL"
            End If
            If SuppDetails(0) = "LIMY" Then
                Direction = ",SHEARY"
            End If
            If SuppDetails(0) = "LIMZ" Then
                Direction = ",SHEARZ"
            End If
        End If
        WriteStr = ",LS" & Lower_limit & Upper_limit _
                    & Direction & Mu & Stiffness

    End Sub
    ''' <summary>
    ''' An empty upper limit becomes ",0.0)", whereas an upper limit that is absent altogether keeps
    ''' the default ",NONE)". An empty lower limit becomes "(0.0".
    ''' </summary>
    Private Sub AssignSuppDetails(ByVal SuppDetails() As String)
        Dim i As Byte
        For i = 0 To SuppDetails.GetUpperBound(0)
            Select Case i
                Case 0
                    If SuppDetails(i) <> "" And SuppDetails(i) <> "R" Then
                        Stiffness = ",STIFF=" & SuppDetails(i)
                    End If
                Case 1
                    If SuppDetails(i) <> "" Then
                        Lower_limit = "(" & SuppDetails(i)
                    Else
                        Lower_limit = "(0.0"
                    End If
                Case 2
                    If SuppDetails(i) <> "" Then
                        Upper_limit = "," & SuppDetails(i) & ")"
                    Else
                        Upper_limit = ",0.0)"
                    End If
                Case 3
                    If SuppDetails(i) <> "" Then
                        Mu = ",MU=" & SuppDetails(i)
                    End If
                Case 4
                    ' Unlike the other fields, the direction is written even when the entry is
                    ' empty, giving ",DV()".
                    Direction = ",DV(" & SuppDetails(i) & ")"
            End Select
        Next
    End Sub

End Class
