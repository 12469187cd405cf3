Public Class _ST_Snubber
    Public NodeNum As Integer
    Dim Stiffness As String = ",STIFF=RIGID"
    Dim Direction As String
    Dim Xcomp As Double
    Dim Ycomp As Double
    Dim Zcomp As Double
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    Public Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        NodeNum = DTNode
        ' The input is uppercased, trailing ")" removed, then split at "(" and at ":". So
        ' "S(snba:2500)" becomes SNBA and 2500. A "(" is required, or Datarr(1) is out of
        ' range.
        Dim Datarr() As String
        Dim SuppDetails() As String
        Dim SnubArr As String
        'Convert SuppType to uppercase
        Datarr = SuppType.ToUpper.TrimEnd(")"c).Split("("c)
        'Take SuppType in datarr(1) and split it into directional and # spring rate
        SuppDetails = Datarr(1).Split(":"c)
        'assign 'SuppDetails(0) to Snubarr
        SnubArr = SuppDetails(0)
        ' A type not listed here leaves Direction empty, so only ",SNUBBER" and the stiffness
        ' are written.
        Select Case SnubArr
            Case "SNBA" 'Axial direction
                Direction = ",AXIAL"
            Case "SNBY" 'Lateral Direction (Y)
                Direction = ",SHEARY"
            Case "SNBZ" 'Lateral Direction (Z)
                Direction = ",SHEARZ"
            Case "XSNB" 'Direction Vector (1,0,0)
                Direction = ",DV(1,0,0)"
            Case "YSNB" 'Direction Vector (0,1,0)
                Direction = ",DV(0,1,0)"
            Case "ZSNB" 'Direction Vector (0,0,1)
                Direction = ",DV(0,0,1)"
            Case "SNB" 'Direction Vector (vx,vy,vz)
                ' A component that is missing or empty stays 0 in the DV vector.
                If SuppDetails.GetUpperBound(0) > 0 Then
                    If SuppDetails(1) <> "" Then Xcomp = Decode_Double(SuppDetails(1))
                End If
                If SuppDetails.GetUpperBound(0) > 1 Then
                    If SuppDetails(2) <> "" Then Ycomp = Decode_Double(SuppDetails(2))
                End If
                If SuppDetails.GetUpperBound(0) > 2 Then
                    If SuppDetails(3) <> "" Then Zcomp = Decode_Double(SuppDetails(3))
                End If
                Direction = ",DV(" & Xcomp & "," & Ycomp & "," & Zcomp & ")"
        End Select
        ' For SNB the stiffness is the fifth field, after the three components. For every
        ' other type it is the second field. An empty or missing value or "R" keeps STIFF=RIGID.
        If SuppDetails(0) = "SNB" And SuppDetails.GetUpperBound(0) > 3 Then
            If SuppDetails(4) <> "" And SuppDetails(4) <> "R" Then Stiffness = ",STIFF=" & SuppDetails(4)
        ElseIf SuppDetails(0) <> "SNB" Then
            If SuppDetails.GetUpperBound(0) > 0 Then
                If SuppDetails(1) <> "" And SuppDetails(1) <> "R" Then Stiffness = ",STIFF=" & SuppDetails(1)
            End If
        End If
        ' For example, "S(SNBA:2500)" gives ",SNUBBER,STIFF=2500,AXIAL".
        WriteStr = ",SNUBBER" & Stiffness & Direction
    End Sub
End Class
''' <summary>
''' A threaded joint adds only the ",TJOINT" flag at its node.
''' </summary>
Public Class _ST_Threaded_Joint
    Public NodeNum As Integer
    Dim Threaded_Joint As Boolean
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    Public Sub assign(ByVal DTNode As Integer)
        NodeNum = DTNode
        WriteStr = ",TJOINT"
    End Sub
End Class
Public Class _ST_UserSIF
    Public NodeNum As Integer
    Dim Value As String
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    ''' <summary>
    ''' i indexes element only to put the component ID in the log message.
    ''' </summary>
    Public Sub assign(ByVal i As Integer, ByVal DTNode As Integer, ByVal SuppType As String)
        NodeNum = DTNode
        Dim Datarr() As String
        'Take SuppType in datarr & Split SuppType as per the required format
        Datarr = SuppType.TrimEnd(")"c).Split("("c)
        ' Unlike the snubber, this text is not uppercased. Without a "(" Value stays unset and
        ' WriteStr is empty.
        If Datarr.GetUpperBound(0) > 0 Then
            'check for SIF value & whether it is not specified
            If Datarr(1) = "" Or Datarr(1) = "0" Then
                General.AppendLogArr("CAEPIPE Data Type 'USERSIF' must have SIF Value but for Comp. ID : " & element(i).pEtype.ComId & " it is not specified. Hence excluded from transfer.")
                Exit Sub
            Else
                Value = ",SIF=" & Datarr(1)
            End If
        End If
        WriteStr = Value
    End Sub
End Class
''' <summary>
''' With no arguments, the hanger is one rigid hanger with zero load and no load flag.
''' </summary>
Public Class _ST_User_Hanger
    Public NodeNum As Integer
    Dim LoadType As String
    Dim Spring_Rate As String = ",RIGID"
    Dim HangerLoad As Double = 0
    Dim Numof_Hgrs As Byte = 1
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    Public Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        NodeNum = DTNode
        Dim Datarr() As String
        Dim SuppDetails() As String
        'Split the Hanger args in datarr
        Datarr = SuppType.TrimEnd(")"c).Split("("c)
        If Datarr.GetUpperBound(0) > 0 Then
            'Take SuppType in SuppDetails & Split SuppType as per the required format
            SuppDetails = Datarr(1).Split(":"c)
            AssignSuppDetails(SuppDetails)
        End If
        ' For example, "H(R::1500)" keeps one rigid hanger and gives
        ' ",US(1,RIGID,1500),CLD=1".
        WriteStr = ",US(" & Numof_Hgrs & Spring_Rate & "," & HangerLoad & ")" & LoadType
    End Sub
    Private Sub AssignSuppDetails(ByVal SuppDetails() As String)
        Dim i As Byte
        ' Only the first four fields are used. Blank or single-space fields keep their
        ' defaults. An upper bound above 255 overflows CByte.
        For i = 0 To CByte(SuppDetails.GetUpperBound(0))
            If SuppDetails(i) <> "" And SuppDetails(i) <> " " Then
                Select Case i
                    Case 0 'get Spring Rate args
                        If SuppDetails(i) <> "R" Then
                            Spring_Rate = "," & SuppDetails(i)
                        End If
                    Case 1 'Get the Number of Hangers Value
                        Numof_Hgrs = Decode_Byte(SuppDetails(i))
                    Case 2 'get CLD value
                        Dim HgrLoad As Double = Convert.ToDouble(SuppDetails(i))
                        If HgrLoad <> 0.0 Then
                            LoadType = ",CLD=1"
                            HangerLoad = HgrLoad
                        End If
                    ' A nonzero field 3 replaces the load from field 2 and clears the CLD
                    ' flag, so the later field wins.
                    Case 3 'get GLD value
                        Dim HgrLoad As Double = Convert.ToDouble(SuppDetails(i))
                        If HgrLoad <> 0.0 Then
                            LoadType = ""
                            HangerLoad = HgrLoad
                        End If
                End Select
            End If
        Next
    End Sub
End Class
