''' <summary>
''' Turns the support text of pipe elements into support and anchor blocks appended to the shared
''' KPData array. Each block is a LOCATION at the element's first connection node with a data-type
''' object attached. AssignSupport splits a support string on ";", optionally mapping each plant
''' design type through the support database. StoreSuppInfo breaks the entries into names and
''' parameter text in Dtypes and DtypesInfo, and AllocateSupp sends each entry to a builder that
''' formats a CAEPIPE-style string and passes it to CreateSupport. Builders clear the Dtypes slots
''' they use, so one handler can merge several entries (translations, +/- pairs, forces and moments)
''' into one block. Supported nodes are collected in SupportNodeNums so that CreateDisConnEndAnch,
''' run afterwards, anchors only disconnected ends that got no support.
''' </summary>
Public Class _ST_DataTypes

    ''' <summary>
    ''' Entry names of the current support string, upper-cased, in slots 1 to n; slot 0 is never
    ''' filled. Handlers set a slot to "" once they have used it, and AllocateSupp skips empty
    ''' slots.
    ''' </summary>
    Dim Dtypes() As String              'stores String data type & Data
    ''' <summary>
    ''' Parameter text for the Dtypes slot with the same index: the part after the first "(",
    ''' upper-cased and still ending in ")", or "" when the entry had no parentheses; e.g.
    ''' "X(500:2)" gives "500:2)".
    ''' </summary>
    Dim DtypesInfo() As String          'stores String data type & Data


    ''' <summary>
    ''' Each disconnected end node not found in SupportNodeNums gets a LOCATION block with a bare AN
    ''' anchor, appended to KPData. Only nodes that StoreSuppNodes has already recorded are skipped,
    ''' so supports assigned after this call do not prevent an anchor. Returns False as soon as a
    ''' block's assign fails; blocks added before that stay in KPData.
    ''' </summary>
    Public Function CreateDisConnEndAnch() As Boolean
        'Description: If no supports or end restraints are specified at a disconnected end
        'of pipe, then, in Start/End point data block, data type is specified by default,
        'as AN(TRAK[1E12,1E12,1E12]:ROTK[1E12,1E12,1E12]). This function will create an 
        'Anchor at Disconnected end points where supports/end restraints are not specified.

        Dim J1 As Integer

        ' DisConNodesArr is read from index 1 to DisConInx, so index 0 is not treated as a node.
        For J1 = 1 To DisConInx
            ' A node given NOSUPP is also in SupportNodeNums, so it gets no anchor here either.
            If Array.IndexOf(SupportNodeNums, DisConNodesArr(J1)) = -1 Then
                'A end point is disconnected and Support is not assigned on the node
                numDtypes = numDtypes + 1
                ' numDtypes is shared with DefineSupportBlock, so blocks from both paths use one
                ' running index into KPData.
                ReDim Preserve KPData(numDtypes)
                KPData(numDtypes) = New _ST_ElementBlock
                ' Both end points are the same node, giving a point block; if assign fails,
                ' numDtypes has already been raised for this entry.
                If KPData(numDtypes).assign(J1, DisConNodesArr(J1), DisConNodesArr(J1), 0, 0) = False Then
                    Return False
                End If
                KPData(numDtypes).Etype = "LOCATION"
                KPData(numDtypes).pEtype = New _ST_Location
                KPData(numDtypes).pDtype = New _ST_Anchor
                KPData(numDtypes).Dtype = "AN"
                ' Only the code "AN" is passed, with no stiffness or gap text, unlike the strings
                ' CreateAnc builds.
                KPData(numDtypes).pDtype.assign(DisConNodesArr(J1), "AN")
                ' The location object gets the block's own index, as in CreateSupport.
                KPData(numDtypes).pEtype.assign(numDtypes)
            End If
        Next J1
        Return True
    End Function

    ''' <summary>
    ''' Handles the support string of element i: records its node, splits the string on ";" and
    ''' hands the entries to AllocateSupp, either directly or after mapping each one through the
    ''' support database.
    ''' </summary>
    Public Sub AssignSupport(ByVal i As Integer)
        'Description: This function is used to create a supported block according to the
        'given support type at meaningful points.
        Dim SupportType As String
        Dim SuppArr() As String
        Dim SuppType_i As String

        SupportType = element(i).pEtype.SupportType
        ' An empty support type is logged and the node is not recorded, so CreateDisConnEndAnch
        ' may still anchor it if it is a disconnected end.
        If SupportType = "" Then
            AppendLogArr("Support Type is not specified at Comp. ID : " & _
                            element(i).pEtype.ComId & ". Hence excluded from transfer.")
            Exit Sub
        Else
            ' The node is recorded before the NOSUPP test, so NOSUPP (in any case) marks the node
            ' as supported without creating a block.
            StoreSuppNodes(element(i).pEtype.Conn_ID1)
            If SupportType.ToUpper = "NOSUPP" Then
                'No Support for the element
                Exit Sub
            End If
        End If

        'if it is complex data type, then split it to simple data type & data
        SuppArr = SupportType.Split(";")

        ' With the database on, each entry is looked up, and its mapped text is split on ";" and
        ' allocated on its own. Entries from two different plant design types are therefore never
        ' merged into one anchor or limit stop.
        If UseSupportMDB = True Then
            'Convert Plant Design Support type to CAEPIPE supports
            Dim SuppInfo() As String
            Dim SupportInfo As String

            For Each SuppType_i In SuppArr
                SupportInfo = DataBase.GetSupportType(SuppType_i)
                ' An empty lookup result means no mapping; that entry is logged and skipped while
                ' the rest still go through.
                If SupportInfo <> "" Then
                    SuppInfo = SupportInfo.Split(";")
                    AllocateSupp(i, SuppInfo)
                Else
                    AppendLogArr("CAEPIPE Data type corresponding to Plant Design Support '" & SuppType_i & _
                                 "' specified for Comp. ID : " & element(i).pEtype.ComId & _
                                 " is not available. Hence excluded from transfer.")
                End If
            Next
        Else
            ' Without the database the entries are taken as CAEPIPE data types already, e.g.
            ' "X;Y;Z" or "+Y(R:3);-Y(R:1)".
            AllocateSupp(i, SuppArr)
        End If
    End Sub

    ''' <summary>
    ''' Loads SuppArr into Dtypes and DtypesInfo, then walks the slots and sends each non-empty one
    ''' to a builder by name. Builders that handle a group (all translation and rotation entries, a
    ''' +/- pair, all forces and moments) clear every slot they use, so the group yields one block
    ''' and its later slots are skipped.
    ''' </summary>
    Private Sub AllocateSupp(ByVal ElemInx As Integer, ByVal SuppArr() As String)
        ' Byte counters limit one support string to 255 entries.
        Dim int As Byte
        Dim upperboundfirstrank As Byte
        Dim dtype_str As String

        ' Rebuilds both arrays for this call, so slots from an earlier element do not reach the
        ' loop.
        StoreSuppInfo(SuppArr)

        'get upper bound value of first rank
        upperboundfirstrank = Dtypes.GetUpperBound(0)

        For int = 1 To upperboundfirstrank
            ' Slots emptied by an earlier handler in this same loop are skipped here.
            If Dtypes(int) <> "" Then
                dtype_str = Dtypes(int).ToUpper
                Select Case dtype_str
                    Case "X", "Y", "Z", "RX", "RY", "RZ", "ANC"
                        ' The first of these names makes CreateAnchor collect every translation,
                        ' rotation and ANC slot and clear them, so it runs once per support
                        ' string.
                        CreateAnchor(ElemInx)
                    Case "XSNB", "YSNB", "ZSNB", "SNB", "SNBA", "SNBY", "SNBZ"
                        ' Snubber variants keep their own name inside the parameters: "XSNB(K)"
                        ' becomes "SNUBBER(XSNB:K)", so CreateSupport sees SNUBBER.
                        CreateSupport(ElemInx, "SNUBBER(" & Dtypes(int) & ":" & DtypesInfo(int).TrimEnd(")") & ")")
                        Dtypes(int) = ""
                    Case "LIM", "LIMA", "LIMY", "LIMZ"
                        ' The variant name stays as the code, e.g. "LIMY(R:2)"; CreateLimitStop
                        ' splits this text again.
                        CreateLimitStop(ElemInx, Dtypes(int) & "(" & DtypesInfo(int).TrimEnd(")") & ")")
                        Dtypes(int) = ""
                    Case "+X", "-X", "+Y", "-Y", "+Z", "-Z"
                        ' The slot index is passed so CreSinActRest can find the opposite-sign
                        ' partner and clear both slots.
                        CreSinActRest(ElemInx, int)
                    Case "HANGER"
                        ' CreateHanger clears its own slot.
                        CreateHanger(ElemInx, int)
                    Case "GUI", "USERSIF", "USERHANGER", "SKEW", "SKEWA", "SKEWY", "SKEWZ"
                        CreateSupport(ElemInx, Dtypes(int) & "(" & DtypesInfo(int).TrimEnd(")") & ")")
                        Dtypes(int) = ""
                    Case "TJOINT"
                        ' TJOINT and OLET carry no parameters; CreateSupport builds their objects
                        ' from the node only.
                        CreateSupport(ElemInx, Dtypes(int))
                        Dtypes(int) = ""
                    Case "OLET"
                        CreateSupport(ElemInx, Dtypes(int))
                        Dtypes(int) = ""
                    Case "FORCE", "MOMENT"
                        ' Gathers every FORCE and MOMENT slot into one block.
                        CreateForceMom(ElemInx)
                    Case Else
                        ' Unknown names are only logged; no block is made for them.
                        AppendLogArr("DataType " & Dtypes(int) & " specified for Comp.ID : " & _
                                     element(ElemInx).pEtype.ComId & " is not available in CAEPIPE. Hence excluded from transfer.")
                End Select
            End If
        Next int
    End Sub

    ''' <summary>
    ''' Collects every X, Y, Z, RX, RY, RZ and ANC slot into flags and parameter text, indexed 0 to
    ''' 6 in that order, and clears those slots. CheckRestraints turns rigid, gap-free translations
    ''' into a Restraint block, and CheckSkewedRest turns rotations into SKEW blocks; each clears
    ''' the flags it handled. The remaining flags go into one anchor through CreateAnc.
    ''' </summary>
    Private Sub CreateAnchor(ByVal ElemInx As Integer)
        Dim int As Byte
        Dim upperboundfirstrank As Byte
        Dim DataTypes(6) As Boolean
        Dim Details(6) As String

        'get upper bound value of first rank
        upperboundfirstrank = Dtypes.GetUpperBound(0)
        For int = 1 To upperboundfirstrank
            ' Exact comparisons work because StoreSuppInfo upper-cases the names.
            If Dtypes(int) = "X" Then
                DataTypes(0) = True
                Details(0) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "Y" Then
                DataTypes(1) = True
                Details(1) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "Z" Then
                DataTypes(2) = True
                Details(2) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "RX" Then
                DataTypes(3) = True
                Details(3) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "RY" Then
                DataTypes(4) = True
                Details(4) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "RZ" Then
                DataTypes(5) = True
                Details(5) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
            If Dtypes(int) = "ANC" Then
                DataTypes(6) = True
                Details(6) = DtypesInfo(int)
                Dtypes(int) = ""
            End If
        Next int
        ' Order matters: a ByVal array still shares its elements with the caller, so both checks
        ' clear flags here, and CreateAnc sees only what is left.
        CheckRestraints(ElemInx, DataTypes, Details)
        CheckSkewedRest(ElemInx, DataTypes, Details)
        ' Example "X;Y;Z": all three are rigid with no gap, so CheckRestraints emits
        ' "Restraint(X:Y:Z)", every flag is cleared and no anchor is created.
        If DataTypes(0) = True Or DataTypes(1) = True Or DataTypes(2) = True Or _
            DataTypes(3) = True Or DataTypes(4) = True Or _
            DataTypes(5) = True Or DataTypes(6) = True Then
            CreateAnc(ElemInx, DataTypes, Details)
        End If
    End Sub

    ''' <summary>
    ''' Takes the X, Y and Z flags whose stiffness text is empty, 1E12, R or RIGID and whose gap is
    ''' absent, empty or 0. It builds a colon list such as "X:Y:Z", clears those flags and emits one
    ''' Restraint block. A stiffness value or a non-zero gap leaves the flag for CreateAnc, e.g.
    ''' "X(500)" or "X(R:3)".
    ''' </summary>
    Private Sub CheckRestraints(ByVal ElemInx As Integer, ByVal DataTypes() As Boolean, ByVal Info() As String)
        'Check whether all the anchor ends are in a plane. If in a plane then create WHOLESPACE
        'restraint
        Dim Inx As Byte
        Dim DtInfo() As String
        Dim RestraintStr As String

        For Inx = 0 To 2
            If DataTypes(Inx) = True Then
                ' Field 0 is the stiffness and field 1 the gap; the closing ")" is removed first.
                DtInfo = Info(Inx).TrimEnd(")").Split(":")
                If DtInfo(0) = "" Or DtInfo(0) = "1E12" _
                    Or DtInfo(0) = "R" Or DtInfo(0) = "RIGID" Then
                    'rigid restraint
                    If DtInfo.GetUpperBound(0) > 0 Then
                        'Gap value is specified
                        If DtInfo(1) = "" Or DtInfo(1) = "0" Then
                            Select Case Inx
                                Case 0
                                    ' X is tested first, so it starts the list and Y and Z append
                                    ' to it; Y and Z alone give "Y:Z", while X and Y alone give
                                    ' "X:Y:".
                                    RestraintStr = "X:"
                                    DataTypes(Inx) = False
                                Case 1
                                    RestraintStr = RestraintStr & "Y:"
                                    DataTypes(Inx) = False
                                Case 2
                                    RestraintStr = RestraintStr & "Z"
                                    DataTypes(Inx) = False
                            End Select
                        End If
                    Else
                        ' A missing gap field counts as a zero gap.
                        Select Case Inx
                            Case 0
                                RestraintStr = "X:"
                                DataTypes(Inx) = False
                            Case 1
                                RestraintStr = RestraintStr & "Y:"
                                DataTypes(Inx) = False
                            Case 2
                                RestraintStr = RestraintStr & "Z"
                                DataTypes(Inx) = False
                        End Select
                    End If
                End If
            End If
        Next Inx
        ' After the loop Inx is 3, so this effectively tests only that at least one axis was
        ' taken.
        If RestraintStr <> "" And Inx = 3 Then
            ' CreateSupport upper-cases the code, so "Restraint" reaches its RESTRAINT case.
            CreateSupport(ElemInx, "Restraint(" & RestraintStr & ")")
        End If
    End Sub

    ''' <summary>
    ''' Turns each flagged rotation RX, RY or RZ into its own SKEW block about the matching axis and
    ''' clears that flag. The stiffness is RIGID unless a value is given. A non-zero gap on any
    ''' rotation stops the method there, leaving that rotation and the later ones flagged for
    ''' CreateAnc; rotations already turned into SKEW blocks stay.
    ''' </summary>
    Private Sub CheckSkewedRest(ByVal ElemInx As Integer, ByVal DataTypes() As Boolean, ByVal Info() As String)
        Dim inx As Byte
        Dim DtInfo() As String
        Dim RestraintStr As String
        Dim SkewRest As String = "RIGID"

        For inx = 3 To 5
            If DataTypes(inx) = True Then
                DtInfo = Info(inx).TrimEnd(")").Split(":")
                If DtInfo.GetUpperBound(0) > 0 Then
                    'Gap value is specified
                    If DtInfo(1) <> "" And DtInfo(1) <> "0" Then
                        ' Example "RX;RY(R:2)": the SKEW block for RX is made, then the method
                        ' exits on RY, so RY goes into the anchor.
                        Exit Sub
                    End If
                End If
                ' Each axis starts rigid, so a stiffness read on one axis is not carried to the next.
                SkewRest = "RIGID"
                If DtInfo(0) <> "" And DtInfo(0) <> "1E12" _
                    And DtInfo(0) <> "R" And DtInfo(0) <> "RIGID" Then
                    ' Example "RZ(2E5)" gives SkewRest "2E5" and the block "SKEW(0:0:1:2E5:::R)".
                    SkewRest = DtInfo(0)
                End If
                Select Case inx
                    Case 3
                        RestraintStr = "SKEW(1:0:0:" & SkewRest & ":::R)"
                        CreateSupport(ElemInx, RestraintStr)
                        DataTypes(inx) = False
                    Case 4
                        RestraintStr = "SKEW(0:1:0:" & SkewRest & ":::R)"
                        CreateSupport(ElemInx, RestraintStr)
                        DataTypes(inx) = False
                    Case 5
                        RestraintStr = "SKEW(0:0:1:" & SkewRest & ":::R)"
                        CreateSupport(ElemInx, RestraintStr)
                        DataTypes(inx) = False
                End Select
            End If
        Next inx

    End Sub

    ''' <summary>
    ''' Builds one AN string from the flags that survive CheckRestraints and CheckSkewedRest.
    ''' Unflagged axes keep 0.0001 as their stiffness and an empty gap. A flagged axis takes field 0
    ''' (or RIGID when empty) as its stiffness and field 1 as its gap. ANC is index 6 and comes
    ''' last, so it overwrites all six stiffnesses: the given value or R for translations, and
    ''' always R for rotations.
    ''' </summary>
    Private Sub CreateAnc(ByVal ElemInx As Integer, ByVal DataTypes() As Boolean, ByVal Details() As String)
        Dim AncInfo As String
        Dim DataArr() As String
        ' A numeric literal assigned to a String becomes its text form, so the defaults appear as
        ' numbers in the output.
        Dim X As String = 0.0001
        Dim Y As String = 0.0001
        Dim Z As String = 0.0001
        Dim RX As String = 0.0001
        Dim RY As String = 0.0001
        Dim RZ As String = 0.0001
        Dim gapVx, gapvy, gapvz, gapRx, gapRy, gapRz As String
        Dim Inx As Byte

        For Inx = 0 To 6
            If DataTypes(Inx) = True Then
                DataArr = Details(Inx).TrimEnd(")").Split(":")
                Select Case Inx
                    Case 0
                        If DataArr(0) <> "" Then
                            X = DataArr(0)
                        Else
                            X = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapVx = DataArr(1)
                            End If
                        End If
                    Case 1
                        If DataArr(0) <> "" Then
                            Y = DataArr(0)
                        Else
                            Y = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapvy = DataArr(1)
                            End If
                        End If
                    Case 2
                        If DataArr(0) <> "" Then
                            Z = DataArr(0)
                        Else
                            Z = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapvz = DataArr(1)
                            End If
                        End If
                    Case 3
                        If DataArr(0) <> "" Then
                            RX = DataArr(0)
                        Else
                            RX = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapRx = DataArr(1)
                            End If
                        End If
                    Case 4
                        If DataArr(0) <> "" Then
                            RY = DataArr(0)
                        Else
                            RY = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapRy = DataArr(1)
                            End If
                        End If
                    Case 5
                        If DataArr(0) <> "" Then
                            RZ = DataArr(0)
                        Else
                            RZ = "RIGID"
                        End If
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapRz = DataArr(1)
                            End If
                        End If
                    ' The ANC gap goes to the three translation gaps only; rotation gaps stay as
                    ' RX to RZ set them.
                    Case 6
                        If DataArr(0) <> "" Then
                            X = DataArr(0)
                            Y = DataArr(0)
                            Z = DataArr(0)
                        Else
                            X = "R"
                            Y = "R"
                            Z = "R"
                        End If
                        RX = "R"
                        RY = "R"
                        RZ = "R"
                        If DataArr.GetUpperBound(0) > 0 Then
                            'Gap value is specified
                            If DataArr(1) <> "" Then
                                gapVx = DataArr(1)
                                gapvy = DataArr(1)
                                gapvz = DataArr(1)
                            End If
                        End If

                End Select
            End If
        Next Inx

        ' Example "X(500:2)" gives
        ' "AN(TRAK[500,0.0001,0.0001]:ROTK[0.0001,0.0001,0.0001]:DIS[2,,]:ROT[,,])".
        AncInfo = "AN(TRAK[" & X & "," & Y & "," & Z & "]:" & _
                        "ROTK[" & RX & "," & RY & "," & RZ & "]:" & _
                        "DIS[" & gapVx & "," & gapvy & "," & gapvz & "]:" & _
                        "ROT[" & gapRx & "," & gapRy & "," & gapRz & "])"
        CreateSupport(ElemInx, AncInfo)
    End Sub

    ''' <summary>
    ''' Parses a LIM, LIMA, LIMY or LIMZ string of the form NAME(type:gap:field2:d1:d2:d3) and emits
    ''' a limit stop. In the gap field, "a/b" sets EXENT to a and NOD to b, a single g sets EXENT to
    ''' -g and NOD to g, and an empty field sets both to 0.0. Missing fields keep 0 or NONE.
    ''' </summary>
    Private Sub CreateLimitStop(ByVal ElemInx As Integer, ByVal SuppStr As String)
        Dim LimitStopStr As String
        Dim D1, D2, D3, NOD, EXENT, DIRVEC As String
        Dim Dtype As String
        Dim DT123 As String
        Dim Suppl() As String
        Dim ParamArr() As String
        Dim upperboundvalue As Byte
        Dim subinx As Byte

        D1 = 0
        D2 = 0
        D3 = 0
        NOD = "NONE"
        EXENT = 0.0
        ' Splitting on "(" leaves the name in Suppl(0) and the parameters in Suppl(1).
        Suppl = SuppStr.Split("(")
        If Suppl.GetUpperBound(0) > 0 Then
            ParamArr = Suppl(1).TrimEnd(")").Split(":")
        End If
        upperboundvalue = ParamArr.GetUpperBound(0)
        ' Only the fields present are read, so a short list keeps the defaults for the rest.
        For subinx = 0 To upperboundvalue
            Select Case subinx
                Case 0
                    Dtype = ParamArr(0)
                Case 1
                    If ParamArr(1) = "" Then
                        EXENT = "0.0"
                        NOD = "0.0"
                    ElseIf ParamArr(1).IndexOf("/") <> -1 Then
                        'Exent is specified with different values for + & directions
                        Dim Parts() As String
                        Parts = ParamArr(1).Split("/")
                        If Parts(0) <> "" Then
                            EXENT = Parts(0)
                        End If
                        If Parts(1) <> "" Then
                            NOD = Parts(1)
                        End If
                    Else
                        ' A single value such as "5" gives EXENT "-5" and NOD "5", a symmetric
                        ' gap.
                        EXENT = "-" & ParamArr(1)
                        NOD = ParamArr(1)
                    End If
                Case 2
                    DIRVEC = ParamArr(2)
                Case 3
                    If ParamArr(3) <> "" Then
                        D1 = ParamArr(3)
                    End If
                Case 4
                    If ParamArr(4) <> "" Then
                        D2 = ParamArr(4)
                    End If
                Case 5
                    If ParamArr(5) <> "" Then
                        D3 = ParamArr(5)
                    End If
            End Select
        Next subinx
        'create a limit stop block
        If Suppl(0) = "LIMA" Or Suppl(0) = "LIMY" Or Suppl(0) = "LIMZ" Then
            LimitStopStr = Suppl(0) & "(" & Dtype & ":" & EXENT & ":" & NOD & ":" & DIRVEC & ":" & DT123 & ")"
            CreateSupport(ElemInx, LimitStopStr)
        Else
            ' For plain LIM the three direction components default to 0; e.g. "LIM(R:5:U:0:1:0)"
            ' gives "LIM(R:-5:5:U:0,1,0)".
            DT123 = D1 & "," & D2 & "," & D3
            ' An all-zero direction, which is what the defaults give, is logged and no block is
            ' made.
            If DT123 = "" Or DT123 = "0,0,0" Then
                AppendLogArr("Direction Vector is not specified in Limit Stop for Comp. ID : " & _
                        element(ElemInx).pEtype.comId & ". Hence excluded from transfer.")
            Else
                LimitStopStr = "LIM(" & Dtype & ":" & EXENT & ":" & NOD & ":" & DIRVEC & ":" & DT123 & ")"
                CreateSupport(ElemInx, LimitStopStr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the record type from the first parameter field. CONSTSUPPORT or ROD become that code
    ''' with the whole parameter text inside, and anything else is wrapped under the slot's own
    ''' name. The slot is cleared afterwards.
    ''' </summary>
    Private Sub CreateHanger(ByVal ElemInx As Integer, ByVal i As Byte)
        Dim HangerParam() As String
        Dim SuppStr As String
        HangerParam = DtypesInfo(i).TrimEnd(")").Split(":")
        If HangerParam(0) = "CONSTSUPPORT" Then
            SuppStr = "CONSTSUPPORT(" & DtypesInfo(i).TrimEnd(")") & ")"
            CreateSupport(ElemInx, SuppStr)
        ElseIf HangerParam(0) = "ROD" Then
            SuppStr = "ROD(" & DtypesInfo(i).TrimEnd(")") & ")"
            CreateSupport(ElemInx, SuppStr)
        Else
            SuppStr = Dtypes(i) & "(" & DtypesInfo(i).TrimEnd(")") & ")"
            CreateSupport(ElemInx, SuppStr)
        End If
        Dtypes(i) = ""
    End Sub

    ''' <summary>
    ''' Pairs the +/- entries for the axis of slot Inx into one LIM string with direction vector
    ''' 1,0,0, 0,1,0 or 0,0,1. The minus entry gives GapVal1 and the plus entry GapVal2, and a
    ''' missing side becomes NONE. Example "+Y(R:3);-Y(R:1)" gives "LIM(R:3:1::0,1,0)", and
    ''' "+Y(R:3)" alone gives "LIM(R:3:NONE::0,1,0)".
    ''' </summary>
    Private Sub CreSinActRest(ByVal ElemInx As Integer, ByVal Inx As Byte)
        Dim Supp_str As String
        Dim DirVec As String
        Dim For1Inx, For2Inx, NegInx As Byte
        Dim InfoArr() As String
        Dim Dtype As String
        Dim GapVal1 As String
        Dim GapVal2 As String
        Dim gapunitsys As String
        Dim Tstr As String
        Dim upperboundvalue As Byte
        Tstr = Dtypes(Inx).ToUpper
        Select Case Tstr
            Case "+X", "-X"
                'Single Acting X
                upperboundvalue = Dtypes.GetUpperBound(0)
                ' If a sign appears twice, the last matching slot wins; 0 means that sign is
                ' absent, since slot 0 is never used.
                For For1Inx = 1 To upperboundvalue
                    If Dtypes(For1Inx) = "+X" Then
                        For2Inx = For1Inx
                    End If
                    If Dtypes(For1Inx) = "-X" Then
                        NegInx = For1Inx
                    End If
                Next For1Inx
                DirVec = "1,0,0"
            Case "+Y", "-Y"
                'Single Acting Y
                upperboundvalue = Dtypes.GetUpperBound(0)
                For For1Inx = 1 To upperboundvalue
                    If Dtypes(For1Inx) = "+Y" Then
                        For2Inx = For1Inx
                    End If
                    If Dtypes(For1Inx) = "-Y" Then
                        NegInx = For1Inx
                    End If
                Next For1Inx
                DirVec = "0,1,0"
            Case "+Z", "-Z"
                'Single Acting Z
                upperboundvalue = Dtypes.GetUpperBound(0)
                For For1Inx = 1 To upperboundvalue
                    If Dtypes(For1Inx) = "+Z" Then
                        For2Inx = For1Inx
                    End If
                    If Dtypes(For1Inx) = "-Z" Then
                        NegInx = For1Inx
                    End If
                Next For1Inx
                DirVec = "0,0,1"
        End Select
        ' The minus side is read first, so the plus side, read next, decides Dtype and the unit
        ' field when both sides are present.
        If NegInx > 0 Then
            'gap value for Double acting Restraints is assigned assuming that it is
            'in units sys of last GAP Direction
            InfoArr = DtypesInfo(NegInx).TrimEnd(")").Split(":")
            Dtype = InfoArr(0).TrimEnd(")")
            If InfoArr.GetUpperBound(0) > 0 Then
                'Gap value is specified
                If InfoArr(1) <> "" Then
                    GapVal1 = InfoArr(1)
                Else
                    ' An empty gap becomes the text "0".
                    GapVal1 = 0.0
                End If
                If For2Inx = 0 Then
                    GapVal2 = "NONE"
                End If
            End If
            'If the restraint block contains unit information, assign it to a variable
            If InfoArr.GetUpperBound(0) > 1 Then
                If InfoArr(2) <> "" Then
                    gapunitsys = InfoArr(2)
                End If
            End If
        End If
        If For2Inx > 0 Then
            'Gap value in + direction
            'gap value for Double acting Restraints is assigned assuming that it is
            'in units sys of last GAP Direction
            InfoArr = DtypesInfo(For2Inx).TrimEnd(")").Split(":")
            Dtype = InfoArr(0).TrimEnd(")")
            If InfoArr.GetUpperBound(0) > 0 Then
                'Gap value is specified
                If InfoArr(1) <> "" Then
                    GapVal2 = InfoArr(1)
                Else
                    GapVal2 = 0.0
                End If
                If NegInx = 0 Then
                    GapVal1 = "NONE"
                End If
            End If
            'If the restraint block contains unit information, assign it to a variable
            If InfoArr.GetUpperBound(0) > 1 Then
                If InfoArr(2) <> "" Then
                    gapunitsys = InfoArr(2)
                End If
            End If
        End If
        ' Neither entry had a gap field, e.g. a bare "+X": this is logged, and both slots are
        ' still cleared so AllocateSupp does not come back to them.
        If GapVal1 = "" And GapVal2 = "" Then
            AppendLogArr("The Gap Value for Double acting Restraints are not Specified for Comp. ID : " & _
                                  element(ElemInx).pEtype.ComId & ". Hence excluded from transfer.")
            ' When one side is missing its index is 0, so clearing it touches no real entry.
            Dtypes(For2Inx) = ""
            Dtypes(NegInx) = ""
            Exit Sub
        End If
        ' Field order is type, plus-side gap, minus-side gap, unit text, direction vector.
        Supp_str = "LIM(" & Dtype & ":" & GapVal2 & ":" & GapVal1 & ":" & gapunitsys & ":" & DirVec & ")"
        CreateSupport(ElemInx, Supp_str)
        Dtypes(For2Inx) = ""
        Dtypes(NegInx) = ""
    End Sub

    ''' <summary>
    ''' Merges every FORCE and MOMENT slot of the support string into one text of the form
    ''' "FORCE(x:y:z);MOMENT(x:y:z);". Each entry reads up to three components, and blanks count as
    ''' 0. An entry whose components are all zero or missing is logged and left out.
    ''' </summary>
    Private Sub CreateForceMom(ByVal ElemInx As Integer)
        Dim inx As Byte
        Dim O As Byte
        Dim UpperboundValue As Byte
        Dim suppstr As String
        Dim dataarray() As String
        Dim ForceVx, ForceVy, ForceVz As Single
        Dim MomRx, MomRy, MomRz As Single

        UpperboundValue = Dtypes.GetUpperBound(0)
        ' All FORCE and MOMENT entries of this support are merged into one string such as
        ' "FORCE(10:0:0);MOMENT(0:5:0);", the form _ST_Force reads. CreateSupport keys on the text
        ' before the first "(", so the record type is FORCE.
        For inx = 1 To UpperboundValue
            If Dtypes(inx) = "FORCE" Then
                ' Components are reset per entry, so the values of one FORCE do not carry into the
                ' next.
                ForceVx = 0 : ForceVy = 0 : ForceVz = 0
                'core part to create a Force support starts from here
                If DtypesInfo(inx).TrimEnd(")") <> "" Then
                    dataarray = DtypesInfo(inx).TrimEnd(")").Split(":")
                    Dim UBound1 As Byte
                    UBound1 = dataarray.GetUpperBound(0)
                    For O = 0 To UBound1
                        Select Case O
                            Case 0
                                If dataarray(O) <> "" Then
                                    ' Assigning text to a Single converts it; e.g. "FORCE(10::5)"
                                    ' gives 10, 0 and 5 and adds the part "FORCE(10:0:5);".
                                    ForceVx = dataarray(O)
                                End If
                            Case 1
                                If dataarray(O) <> "" Then
                                    ForceVy = dataarray(O)
                                End If
                            Case 2
                                If dataarray(O) <> "" Then
                                    ForceVz = dataarray(O)
                                End If
                        End Select
                    Next O
                    Dtypes(inx) = ""
                End If
                'core part to create a Force supports ends here
                If ForceVx <> 0 Or ForceVy <> 0 Or ForceVz <> 0 Then
                    suppstr = suppstr & "FORCE(" & ForceVx & ":" & ForceVy & _
                                                ":" & ForceVz & ");"
                Else
                    AppendLogArr("CAEPIPE Data Type 'FORCE' must have Directional values. But for Comp. ID : " & _
                                  element(ElemInx).pEtype.ComId & _
                                  "  it is not specified. Hence excluded from transfer.")
                End If
            End If
            'function is modified to handle moment supports here
            If Dtypes(inx) = "MOMENT" Then
                MomRx = 0 : MomRy = 0 : MomRz = 0
                'core part to create a Moment support starts from here
                If DtypesInfo(inx).TrimEnd(")") <> "" Then
                    dataarray = DtypesInfo(inx).TrimEnd(")").Split(":")
                    Dim UBound2 As Byte
                    UBound2 = dataarray.GetUpperBound(0)
                    For O = 0 To UBound2
                        Select Case O
                            Case 0
                                If dataarray(O) <> "" Then
                                    MomRx = dataarray(O)
                                End If
                            Case 1
                                If dataarray(O) <> "" Then
                                    MomRy = dataarray(O)
                                End If
                            Case 2
                                If dataarray(O) <> "" Then
                                    MomRz = dataarray(O)
                                End If
                        End Select
                    Next O
                    Dtypes(inx) = ""
                End If
                'core part to create a Moment support ends here
                If MomRx <> 0 Or MomRy <> 0 Or MomRz <> 0 Then
                    suppstr = suppstr & "MOMENT(" & MomRx & ":" & MomRy & _
                                                ":" & MomRz & ");"
                Else
                    AppendLogArr("CAEPIPE Data Type 'MOMENT' must have Directional values. But for Comp. ID : " & _
                                  element(ElemInx).pEtype.ComId & _
                                  "  it is not specified. Hence excluded from transfer.")
                End If
            End If
        Next inx
        ' Two FORCE entries give two FORCE(...) parts in the same block, not a sum.
        If suppstr <> "" Then
            CreateSupport(ElemInx, suppstr)
        End If
    End Sub

    ''' <summary>
    ''' Appends a LOCATION block at element i's first connection node and leaves numDtypes pointing
    ''' at it. CreateSupport fills that entry's data type right after, so the two steps must stay in
    ''' this order.
    ''' </summary>
    Private Sub DefineSupportBlock(ByVal i As Integer)
        'Description: This function is used to create a block for a supported node
        'with end points same as the element's end points.
        numDtypes = numDtypes + 1
        ReDim Preserve KPData(numDtypes)
        KPData(numDtypes) = New _ST_ElementBlock
        ' Both end points are the same node.
        KPData(numDtypes).assign(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id1, _
                                                                                0, 0)
        KPData(numDtypes).Etype = "LOCATION"
        KPData(numDtypes).pEtype = New _ST_Location
        KPData(numDtypes).BrElem = False
        KPData(numDtypes).DefFromNode = False
    End Sub

    ''' <summary>
    ''' Maps the upper-cased text before the first "(" to a data-type class, appends a block through
    ''' DefineSupportBlock, and passes the full string to that class. Every block goes at the
    ''' element's first connection node. An unknown code is logged and adds no block, so numDtypes
    ''' stays unchanged.
    ''' </summary>
    Private Sub CreateSupport(ByVal i As Integer, ByVal Supptype As String)
        'Description: If function needs to be called in SM0 module, then it is required
        'to assign CAEPIPE NodeNo. to variable "Node" and call 
        'elem.CreateSupport(index, Supptype) instead of _ST_DataTypes.CreateSupport(Supptype).
        Dim Node As Integer
        Dim outputstring() As String
        Dim Code As String

        ' The node comes from Conn_ID1, the same node that AssignSupport recorded through
        ' StoreSuppNodes.
        Node = element(i).pEtype.Conn_ID1
        outputstring = Supptype.Split("(")
        Code = outputstring(0).ToUpper
        Select Case Code
            Case "AN"
                'case for an Anchor
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "AN"
                KPData(numDtypes).pDtype = New _ST_Anchor
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "CONSTSUPPORT"
                'case for a constant Rigid Hanger
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "CONSTSUPPORT"
                KPData(numDtypes).pDtype = New _ST_Const_Support
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            ' A merged string from CreateForceMom starts with FORCE or MOMENT, and both are stored
            ' as FORCE.
            Case "FORCE", "MOMENT"
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "FORCE"
                KPData(numDtypes).pDtype = New _ST_Force
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "GUI"
                'case for a guide block
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "GUI"
                KPData(numDtypes).pDtype = New _ST_Guide
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "HANGER"
                'case for Elastic rigid Hanger
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "HANGER"
                KPData(numDtypes).pDtype = New _ST_Hanger
                ' The hanger and UserSIF classes also receive the element index, not just the
                ' node.
                KPData(numDtypes).pDtype.assign(i, Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "LIM", "LIMA", "LIMY", "LIMZ"
                'case for Limit stop
                DefineSupportBlock(i)
                ' The limit-stop variant keeps its own name (LIM, LIMA, LIMY or LIMZ) as Dtype.
                KPData(numDtypes).Dtype = outputstring(0).ToUpper
                KPData(numDtypes).pDtype = New _ST_LimitStop
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "RESTRAINT"
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "RESTRAINT"
                KPData(numDtypes).pDtype = New _ST_Restraint
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "ROD"
                'case for Rod Hanger
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "ROD"
                KPData(numDtypes).pDtype = New _ST_Rod_Hanger
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "SKEW", "SKEWA", "SKEWY", "SKEWZ"
                'case for Skewed restraint
                DefineSupportBlock(i)
                ' All skew variants are stored as SKEW.
                KPData(numDtypes).Dtype = "SKEW"
                KPData(numDtypes).pDtype = New _ST_Skewed_Restraint
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "SNUBBER"
                'case for Snubber
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "SNUBBER"
                KPData(numDtypes).pDtype = New _ST_Snubber
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "TJOINT"
                'case for Threaded Joint
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "TJOINT"
                KPData(numDtypes).pDtype = New _ST_Threaded_Joint
                ' Threaded joints and olets receive the node only, since their string carries no
                ' data.
                KPData(numDtypes).pDtype.assign(Node)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "OLET"
                'case for Olet data type
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "OLET"
                KPData(numDtypes).pDtype = New _ST_OLET
                KPData(numDtypes).pDtype.assign(Node)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "USERHANGER"
                'case for User Hanger
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "USERHANGER"
                KPData(numDtypes).pDtype = New _ST_User_Hanger
                KPData(numDtypes).pDtype.assign(Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case "USERSIF"
                'case for User SIF
                DefineSupportBlock(i)
                KPData(numDtypes).Dtype = "USERSIF"
                KPData(numDtypes).pDtype = New _ST_UserSIF
                KPData(numDtypes).pDtype.assign(i, Node, Supptype)
                KPData(numDtypes).pEtype.assign(numDtypes)
            Case Else
                'case for data types that are not matched with CAEPIPE
                AppendLogArr("CAEPIPE Data Type corresponding to Plant Design Support '" & Supptype & _
                             "' specified for Comp. ID : " & element(i).pEtype.ComId & _
                             " is not available. Hence excluded from transfer.")
        End Select
    End Sub

    ''' <summary>
    ''' Appends one node to the shared SupportNodeNums list that CreateDisConnEndAnch searches; a
    ''' node may appear more than once, and the IndexOf test still finds it.
    ''' </summary>
    Private Sub StoreSuppNodes(ByVal DTNode As Integer)
        'Description: Supported nodes are stored in Super varaibles
        SuppInx = SuppInx + 1
        ReDim Preserve SupportNodeNums(SuppInx)
        SupportNodeNums(SuppInx) = DTNode
    End Sub

    ''' <summary>
    ''' Rebuilds Dtypes and DtypesInfo from the entries of one support string, with slot k holding
    ''' entry k-1. Each ReDim Preserve sets the upper bound to the running count, so the arrays end
    ''' exactly at this string's last entry and drop any tail from a previous call.
    ''' </summary>
    Private Sub StoreSuppInfo(ByVal SuppArr() As String)
        'Description: Extracts Current DT information from Support string
        Dim DT_i As Byte
        Dim DTIndex As Byte
        Dim DTInfo() As String

        DTIndex = 0
        For DT_i = 0 To SuppArr.GetUpperBound(0)
            ' Only the first "(" separates name from parameters; e.g. "x(r:2)" gives "X" and
            ' "R:2)".
            DTInfo = SuppArr(DT_i).Split("(")
            DTIndex += 1
            ReDim Preserve Dtypes(DTIndex)
            Dtypes(DTIndex) = DTInfo(0).ToUpper

            'Extract Details informaiton for current Dtype
            ReDim Preserve DtypesInfo(DTIndex)
            If DTInfo.GetUpperBound(0) > 0 Then
                If DTInfo(1) <> "" Then
                    DtypesInfo(DTIndex) = DTInfo(1).ToUpper
                End If
            Else
                DtypesInfo(DTIndex) = ""
            End If
        Next DT_i
    End Sub
End Class
