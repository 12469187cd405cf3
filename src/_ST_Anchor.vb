''' <summary>
''' Turns an anchor support description into output fragments for one node. assign upper-cases the
''' text, takes the part after the first "(", splits it on ":" and passes the pieces to
''' AssignSuppDetails. AssignSuppDetails fills the twelve component fields for the TRAK, ROTK, DIS
''' and ROT groups. assign then builds DType from ",KA" plus any ",CDIS(...)" found by AnchorDisp,
''' and joins the fields into WriteStr in the fixed order TRAK, ROTK, DIS, ROT. The component fields
''' are never cleared, so a group skipped in one call keeps whatever an earlier call on the same
''' instance set.
''' </summary>
Public Class _ST_Anchor
    Public NodeNum As Integer
    'Anchor
    Private Kx, Ky, Kz As String
    Private Kxx, Kyy, Kzz As String
    Private T1x, T1y, T1z As String
    Private T1xx, T1yy, T1zz As String

    Public DType, WriteStr As String
    Public DFlag As Boolean

    ''' <summary>
    ''' Scans LNodes from index 1, so index 0 is never checked, and returns text for the first entry
    ''' with this node whose Type is "MV"; for example NX=1, NY=0, NZ=2 gives ",CDIS(1,0,2)". With
    ''' no match the result is Nothing, which adds nothing when concatenated into DType.
    ''' </summary>
    Function AnchorDisp(ByVal Nodenum As Integer)
        For i = 1 To LNodes.GetUpperBound(0)
            If LNodes(i).Node = Nodenum And LNodes(i).Type = "MV" Then
                AnchorDisp = ",CDIS(" & LNodes(i).NX & "," & LNodes(i).NY & "," & LNodes(i).NZ & ")"
                Exit For
            End If
        Next
        Return AnchorDisp
    End Function
    Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim arr As String()
        Dim arr1() As String


        NodeNum = DTNode

        ' For "ANC(TRAK[1,2,3]:ROT[0,5,0])" this gives "ANC" and "TRAK[1,2,3]:ROT[0,5,0])". Only
        ' the piece after the first "(" is used, so anything after a second "(" is dropped.
        arr = SuppType.ToUpper.Split("(")

        ' Without a "(" no details are parsed, and WriteStr is built only from component fields
        ' already set.
        If arr.GetUpperBound(0) > 0 Then

            arr1 = arr(1).Split(":")
            AssignSuppDetails(arr1)


            
        End If
        DType = ",KA" & AnchorDisp(NodeNum)

        WriteStr = Kx & Ky & Kz & Kxx & Kyy & Kzz
        WriteStr = WriteStr & T1x & T1y & T1z & T1xx & T1yy & T1zz
    End Sub

    Private Sub AssignSuppDetails(ByVal SuppDetails() As String)
        Dim d As Byte
        Dim arr() As String
        Dim arr2() As String

        For d = 0 To SuppDetails.GetUpperBound(0)
            If SuppDetails(d) <> "" Then
                arr = SuppDetails(d).Split("[")
                ' Each non-empty entry must have the form NAME[a,b,c] with at least three comma
                ' parts, or the indexing below fails. A trailing ")" and then "]" are trimmed, so
                ' "ROT[0,5,0])" yields 0, 5 and 0.
                arr2 = arr(1).TrimEnd(")").TrimEnd("]").Split(",")
                Select Case arr(0)
                    Case "TRAK"
                        'TRAK((PDR:PDR:PDR))
                        If (arr2(0) = "" Or arr2(0) = "R") And (arr2(1) = "" Or arr2(1) = "R") And (arr2(2) = "" Or arr2(2) = "R") Then Continue For
                        If arr2(0) <> "" Then
                            Kx = ",TRAK(" & arr2(0)
                        Else
                            Kx = ",TRAK(0.0001"
                        End If
                        If arr2(1) <> "" Then
                            Ky = "," & arr2(1)
                        Else
                            Ky = ",0.0001"
                        End If
                        If arr2(2) <> "" Then
                            Kz = "," & arr2(2) & ")"
                        Else
                            Kz = ",0.0001)"
                        End If
                    Case "ROTK"
                        'ROTK((PD:PD:PD)
                        If (arr2(0) = "" Or arr2(0) = "R") And (arr2(1) = "" Or arr2(1) = "R") And (arr2(2) = "" Or arr2(2) = "R") Then Continue For
                        If arr2(0) <> "" Then
                            Kxx = ",ROTK(" & arr2(0)
                        Else
                            Kxx = ",ROTK(0.0001"
                        End If
                        If arr2(1) <> "" Then
                            Kyy = "," & arr2(1)
                        Else
                            Kyy = ",0.0001"
                        End If
                        If arr2(2) <> "" Then
                            Kzz = "," & arr2(2) & ")"
                        Else
                            Kzz = ",0.0001)"
                        End If
                    Case "DIS"
                        'DIS(rd1:rd2:rd3)
                        If (arr2(0) = "" Or arr2(0) = "0") And (arr2(1) = "" Or arr2(1) = "0") And (arr2(2) = "" Or arr2(2) = "0") Then Continue For
                        If arr2(0) <> "" Then
                            T1x = ",DIS(" & arr2(0)
                        Else
                            T1x = ",DIS(0"
                        End If
                        If arr2(1) <> "" Then
                            T1y = "," & arr2(1)
                        Else
                            T1y = ",0"
                        End If
                        If arr2(2) <> "" Then
                            T1z = "," & arr2(2) & ")"
                        Else
                            T1z = ",0)"
                        End If
                    Case "ROT"
                        'ROT(d1:d2:d3)
                        If (arr2(0) = "" Or arr2(0) = "0") And (arr2(1) = "" Or arr2(1) = "0") And (arr2(2) = "" Or arr2(2) = "0") Then
                        Else
                            If arr2(0) <> "" Then
                                T1xx = ",ROT(" & arr2(0)
                            Else
                                T1xx = ",ROT(0"
                            End If
                            If arr2(1) <> "" Then
                                T1yy = "," & arr2(1)
                            Else
                                T1yy = ",0"
                            End If
                            If arr2(2) <> "" Then
                                T1zz = "," & arr2(2) & ")"
                            Else
                                T1zz = ",0)"
                            End If
                        End If

                End Select
            End If
        Next
    End Sub
End Class
