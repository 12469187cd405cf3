' Turns a support code such as NAME(f0:f1:...) into the restraint text held in WriteStr. SKEWA,
' SKEWY and SKEWZ give a local-axis restraint labelled AXIAL, SHEARY or SHEARZ. Any other name
' gives a direction-vector restraint built from the first three fields. AssignSuppDetails fills
' the private fields that assign then joins together, so it runs first.
Option Explicit On

Public Class _ST_Skewed_Restraint
    Public NodeNum As Integer
    Private RestraintType As String = "K="
    Private Stiffness As String = "RIGID"
    Private Xcomp, Ycomp, Zcomp, Connected_Node As String
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean

    Public Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)

        Dim Splitter() As String
        Dim SuppTypes() As String
        Dim LimName As String = ","
        NodeNum = DTNode
        'Retriving Support Details from PD2 Nomenclature
        SuppTypes = SuppType.Split("(")

        ' The fields inside the parentheses are split on colons. For example, SKEW(1::0:500:::R)
        ' gives fields 1, empty, 0, 500, empty, empty, R, which produce ,KR=500,DV(1,0,0).
        Splitter = SuppTypes(1).TrimEnd(")").Split(":")

        If SuppTypes(0) = "SKEWA" Or SuppTypes(0) = "SKEWY" Or _
            SuppTypes(0) = "SKEWZ" Then
            AssignSuppDetails(Splitter, True)
            If SuppTypes(0) = "SKEWA" Then
                LimName = ",AXIAL"
            End If
            If SuppTypes(0) = "SKEWY" Then
                LimName = ",SHEARY"
            End If
            If SuppTypes(0) = "SKEWZ" Then
                LimName = ",SHEARZ"
            End If
            WriteStr = "," & RestraintType & Stiffness & LimName & Connected_Node
        Else
            AssignSuppDetails(Splitter, False)
            WriteStr = "," & RestraintType & Stiffness & ",DV" & Xcomp & Ycomp & Zcomp & Connected_Node
        End If

    End Sub

    Private Sub AssignSuppDetails(ByVal SuppDetails As String(), ByVal LocalAxis As Boolean)
        Dim TempChar As String
        If LocalAxis Then

            ' In the local-axis form, field 0 is the stiffness and field 3 set to R switches K= to
            ' KR=. All other fields are ignored, so SKEWA(200:::R) gives ,KR=200,AXIAL.
            For n As Byte = 0 To SuppDetails.GetUpperBound(0)
                Select Case n

                    Case 0
                        ' An empty field, or R, leaves the stiffness at its RIGID default.
                        If SuppDetails(n) <> "" And SuppDetails(n) <> "R" Then Stiffness = SuppDetails(n)

                    Case 3
                        If SuppDetails(n) <> "" Then
                            TempChar = SuppDetails(n)
                            If TempChar = "R" Then
                                RestraintType = "KR="
                            Else
                                RestraintType = "K="
                            End If
                        End If

                End Select
            Next
        Else
            ' In the vector form, fields 0 to 2 become the direction components, and any empty
            ' component is written as 0.
            For n As Byte = 0 To SuppDetails.GetUpperBound(0)
                Select Case n

                    Case 0
                        If SuppDetails(n) <> "" Then
                            Xcomp = "(" & SuppDetails(n)
                        Else
                            Xcomp = "(0"
                        End If
                    Case 1
                        If SuppDetails(n) <> "" Then
                            Ycomp = "," & SuppDetails(n)
                        Else
                            Ycomp = ",0"
                        End If
                    Case 2
                        If SuppDetails(n) <> "" Then
                            Zcomp = "," & SuppDetails(n) & ")"
                        Else
                            Zcomp = ",0)"
                        End If
                    Case 3
                        ' Here the stiffness sits in field 3 and the KR= switch in field 6, not in
                        ' fields 0 and 3 as in the local-axis form.
                        If SuppDetails(n) <> "" And SuppDetails(n) <> "R" Then Stiffness = SuppDetails(n)

                    Case 6

                        If SuppDetails(n) <> "" Then
                            TempChar = SuppDetails(n)
                            If TempChar = "R" Then
                                RestraintType = "KR="
                            Else
                                RestraintType = "K="
                            End If
                        End If
                End Select
            Next
        End If

    End Sub

End Class
