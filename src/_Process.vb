''' <summary>
''' Turns the parsed plant-design components in `element` into analysis element blocks (`KPElem`),
''' located data records (`KPData`) and de-duplicated material, section and load tables, then orders
''' the elements into a connected network. `ProcessElement` runs `Process_KPElements` first, because
''' `FormNetwork` works only on the `KPElem` blocks that pass creates. Each component code is split
''' by helpers into one or more node-to-node segments, and each segment is added only if
''' `CheckElemLen` finds a non-zero length. `FormNetwork` then counts how many element ends meet at
''' each node, flags branch legs at junctions, and walks chains into `KPBrEl` and `KPMaEl`. It
''' rebuilds `KPElem` with the main chains first, then applies anchoring, bore-limit deletion and
''' optional renumbering. The shared arrays are module-level and filled from index 1 upward.
''' </summary>
Public Class _Process
    Public BranElemArray As New ArrayList

    ''' <summary>
    ''' Returns False at the first stage that fails. Any exception from either stage is shown to the
    ''' user and also turns into False, so callers only need to check the Boolean.
    ''' </summary>
    Public Function ProcessElement() As Boolean
        Try
            If Not Process_KPElements() Then Return False
            If Not FormNetwork() Then Return False
        Catch ex As Exception
            ShowError("Unable to Process the Plant Design Neutral file. Conversion Failed due to " & ex.Message)
            Return False
        End Try
        Return True
    End Function
    Private Function Process_KPElements() As Boolean
        Dim i As Integer
        Dim token As String = ""
        ' Components whose first or second connection id is -1 are skipped entirely, with no log
        ' entry.
        For i = 1 To numelements
            If element(i).pEtype.Conn_Id1 <> -1 And element(i).pEtype.Conn_Id2 <> -1 Then
                token = element(i).Etype
                Select Case token
                    ' Supports produce no element block; they are handed to `KPDTypes`, and the
                    ' True result is not checked.
                    Case "HA"
                        AssignSupport(i)
                    Case "PI"
                        If Not AssignPipe(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, False) Then Return False
                    ' A single pipe segment flagged as a branch element, plus a BRANSIF location
                    ' record of type OLET at `Conn_Id1`.
                    Case "TO"
                        If Not AssignPipe(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 4, True) Then Return False
                        AssignBranchSIF(i, element(i).pEtype.Conn_Id1, "OLET")
                    Case "RB"
                        If Not AssignRigid(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, False) Then Return False
                    Case "BL"
                        If Not AssignBellow(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, False) Then Return False
                    ' Both codes share the reducer handler. Codes not listed in this Select
                    ' produce no output.
                    Case "RD", "ER"
                        If Not AssignReducer(i) Then Return False
                    Case "VA"
                        If Not AssignValve(i) Then Return False
                    Case "EL"
                        If Not AssignBend(i) Then Return False
                    Case "FL"
                        ' `FlanTranfr` chooses between a pipe segment plus a separate FL data
                        ' record, or a single rigid segment with no flange record.
                        If FlanTranfr Then
                            If Not AssignPipe(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 4, False) Then Return False
                            AssignFlange(i)
                        Else
                            If Not AssignRigid(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 4, False) Then Return False
                        End If
                    Case "TW"
                        ' Three pipe legs meeting at `conn_id4`, with a TEE branch record placed
                        ' at that centre node.
                        If Not AssignTee(i) Then Return False
                        AssignBranchSIF(i, element(i).pEtype.conn_id4, "TEE")
                    Case "3W"
                        ' With `ValveTranfr` off, the three-way valve becomes tee piping with a
                        ' concentrated mass at the centre node `Conn_Id4` instead of rigid legs.
                        If ValveTranfr Then
                            If Not Assign3WayValve(i) Then Return False
                        Else
                            If Not AssignTee(i) Then Return False
                            AssignConcMass(i, element(i).pEtype.Conn_Id4)
                        End If
                    Case "CR"
                        ' Four pipe legs meeting at `Conn_Id5`, with the TEE branch record at that
                        ' centre node.
                        If Not AssignCross(i) Then Return False
                        AssignBranchSIF(i, element(i).pEtype.Conn_Id5, "TEE")
                    Case "4W"
                        If ValveTranfr Then
                            If Not Assign4WayValve(i) Then Return False
                        Else
                            If Not AssignCross(i) Then Return False
                            AssignConcMass(i, element(i).pEtype.Conn_Id5)
                        End If
                End Select
            End If
        Next i
        Return True
    End Function
    ''' <summary>
    ''' A zero-length segment returns True, not False: it is logged and skipped, and conversion
    ''' carries on. The later lines index `KPElem(numelt)`, so they must follow `CreateKPElemBlock`,
    ''' which has just made `numelt` point at the new block.
    ''' </summary>
    Private Function AssignPipe(ByVal i As Integer, ByVal ID1 As Integer, ByVal ID2 As Integer, ByVal pos As Byte, ByVal BrElem As Boolean) As Boolean
        If Not CheckElemLen(i, ID1, ID2) Then Return True

        If Not CreateKPElemBlock(i, ID1, ID2, pos, 0) Then Return False
        KPElem(numelt).Etype = "PI"
        KPElem(numelt).pEtype = New _ST_Pipe
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).BrElem = BrElem
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    ''' <summary>
    ''' Always reports success.
    ''' </summary>
    Private Function AssignSupport(ByVal i As Integer) As Boolean
        KPDTypes.AssignSupport(i)
        Return True
    End Function
    ''' <summary>
    ''' Adds a `KPData` record located at a single node (both ends are `NodeNum`) and carrying a
    ''' branch SIF of the given type. The location part is assigned its own index `numDtypes` last,
    ''' after the record is fully set up.
    ''' </summary>
    Private Function AssignBranchSIF(ByVal i As Integer, ByVal NodeNum As Integer, ByVal Type As String) As Boolean
        numDtypes += 1
        ReDim Preserve KPData(numDtypes)
        KPData(numDtypes) = New _ST_ElementBlock
        If Not KPData(numDtypes).assign(i, NodeNum, NodeNum, 0, 0) Then Return False
        KPData(numDtypes).Etype = "LOCATION"
        KPData(numDtypes).pEtype = New _ST_Location
        KPData(numDtypes).BrElem = False
        KPData(numDtypes).DefFromNode = False
        KPData(numDtypes).Dtype = "BRANSIF"
        KPData(numDtypes).pDtype = New _ST_Branch_SIF
        KPData(numDtypes).pDtype.assign(NodeNum, Type)
        KPData(numDtypes).pEtype.assign(numDtypes)
        Return True
    End Function
    ''' <summary>
    ''' Same record layout as `AssignBranchSIF`, but with a concentrated-mass payload built from
    ''' component `i` at `NodeNum`.
    ''' </summary>
    Private Function AssignConcMass(ByVal i As Integer, ByVal NodeNum As Integer) As Boolean
        numDtypes += 1
        ReDim Preserve KPData(numDtypes)
        KPData(numDtypes) = New _ST_ElementBlock
        If Not KPData(numDtypes).assign(i, NodeNum, NodeNum, 0, 0) Then Return False
        KPData(numDtypes).Etype = "LOCATION"
        KPData(numDtypes).pEtype = New _ST_Location
        KPData(numDtypes).BrElem = False
        KPData(numDtypes).DefFromNode = False
        KPData(numDtypes).Dtype = "CMASS"
        KPData(numDtypes).pDtype = New _ST_Concen_Mass
        KPData(numDtypes).pDtype.assign(i, NodeNum)
        KPData(numDtypes).pEtype.assign(numDtypes)
        Return True
    End Function
    ''' <summary>
    ''' Unlike the other location records, this one spans the component's `Conn_Id1` to `Conn_Id2`
    ''' with position 3, and carries flange data from component `i`.
    ''' </summary>
    Private Function AssignFlange(ByVal i As Integer) As Boolean
        numDtypes += 1
        ReDim Preserve KPData(numDtypes)
        KPData(numDtypes) = New _ST_ElementBlock
        If Not KPData(numDtypes).assign(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, 0) Then Return False
        KPData(numDtypes).Etype = "LOCATION"
        KPData(numDtypes).pEtype = New _ST_Location
        KPData(numDtypes).BrElem = False
        KPData(numDtypes).DefFromNode = False
        KPData(numDtypes).Dtype = "FL"
        KPData(numDtypes).pDtype = New _ST_Flange
        KPData(numDtypes).pDtype.assign(i)
        KPData(numDtypes).pEtype.assign(numDtypes)
        Return True
    End Function
    ''' <summary>
    ''' Mirrors `AssignPipe`: zero length is skipped with True. The block differs only in its "RB"
    ''' type and rigid payload.
    ''' </summary>
    Private Function AssignRigid(ByVal i As Integer, ByVal ID1 As Integer, ByVal ID2 As Integer, ByVal pos As Byte, ByVal BrElem As Boolean) As Boolean
        If Not CheckElemLen(i, ID1, ID2) Then Return True

        If Not CreateKPElemBlock(i, ID1, ID2, pos, 0) Then Return False
        KPElem(numelt).Etype = "RB"
        KPElem(numelt).pEtype = New _ST_Rigid
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).BrElem = BrElem
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    ''' <summary>
    ''' Stored under type "BL" but with rigid-element data. It is length-checked and skipped the
    ''' same way as a pipe.
    ''' </summary>
    Private Function AssignBellow(ByVal i As Integer, ByVal ID1 As Integer, ByVal ID2 As Integer, ByVal pos As Byte, ByVal BrElem As Boolean) As Boolean
        If Not CheckElemLen(i, ID1, ID2) Then Return True

        If Not CreateKPElemBlock(i, ID1, ID2, pos, 0) Then Return False
        KPElem(numelt).Etype = "BL"
        KPElem(numelt).pEtype = New _ST_Rigid
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    ''' <summary>
    ''' Reducers, like valves, always run from `Conn_Id1` to `Conn_Id2` with position 3.
    ''' </summary>
    Private Function AssignReducer(ByVal i As Integer) As Boolean
        If Not CheckElemLen(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2) Then Return True

        If Not CreateKPElemBlock(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, 0) Then Return False
        KPElem(numelt).Etype = "REDUCER"
        KPElem(numelt).pEtype = New _ST_Reducer
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    Private Function AssignValve(ByVal i As Integer) As Boolean
        If Not CheckElemLen(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2) Then Return True

        If Not CreateKPElemBlock(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2, 3, 0) Then Return False
        KPElem(numelt).Etype = "VA"
        KPElem(numelt).pEtype = New _ST_Valve
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        ' A valve with a non-zero third connection is flagged as a branch element; otherwise
        ' `BrElem` keeps whatever the block's assign set.
        If element(i).pEtype.conn_id3 <> 0 Then KPElem(numelt).BrElem = True
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    ''' <summary>
    ''' A bend becomes two segments split at the bend node `conn_id3`, and both receive it as
    ''' `BendNode`. Only the first half (`Conn_Id1` to `conn_id3`) is length-checked; if that half
    ''' is zero length, the whole bend is skipped.
    ''' </summary>
    Private Function AssignBend(ByVal i As Integer) As Boolean
        If Not CheckElemLen(i, element(i).pEtype.Conn_Id1, element(i).pEtype.conn_id3) Then Return True

        If Not CreateKPElemBlock(i, element(i).pEtype.Conn_Id1, element(i).pEtype.conn_id3, 3, element(i).pEtype.conn_id3) Then Return False
        KPElem(numelt).Etype = "EL"
        KPElem(numelt).pEtype = New _ST_Pipe
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        If Not CreateKPElemBlock(i, element(i).pEtype.conn_id3, element(i).pEtype.Conn_Id2, 4, element(i).pEtype.conn_id3) Then Return False
        KPElem(numelt).Etype = "EL"
        KPElem(numelt).pEtype = New _ST_Pipe
        If Not KPElem(numelt).pEtype.assign(i) Then Return False
        KPElem(numelt).PDBran = element(i).pEtype.BrName
        Return True
    End Function
    ''' <summary>
    ''' The legs are run-in (`Conn_Id1` to the centre), run-out (centre to `Conn_Id2`) and branch
    ''' (`Conn_Id3` to the centre), with positions 3, 4 and 5. Only the branch leg is flagged
    ''' `BrElem`. Each leg is length-checked on its own, so a zero-length leg drops only that leg.
    ''' </summary>
    Private Function AssignTee(ByVal i As Integer) As Boolean
        If Not AssignPipe(i, element(i).pEtype.Conn_Id1, element(i).pEtype.conn_id4, 3, False) Then Return False
        If Not AssignPipe(i, element(i).pEtype.conn_id4, element(i).pEtype.Conn_Id2, 4, False) Then Return False
        If Not AssignPipe(i, element(i).pEtype.Conn_Id3, element(i).pEtype.conn_id4, 5, True) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Same three-leg layout as `AssignTee`, but each leg is a rigid element.
    ''' </summary>
    Private Function Assign3WayValve(ByVal i As Integer) As Boolean
        If Not AssignRigid(i, element(i).pEtype.Conn_Id1, element(i).pEtype.conn_id4, 3, False) Then Return False
        If Not AssignRigid(i, element(i).pEtype.conn_id4, element(i).pEtype.Conn_Id2, 4, False) Then Return False
        If Not AssignRigid(i, element(i).pEtype.Conn_Id3, element(i).pEtype.conn_id4, 5, True) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Adds a fourth leg (`Conn_Id4` to centre `Conn_Id5`, position 6). Both side legs are flagged
    ''' as branches.
    ''' </summary>
    Private Function AssignCross(ByVal i As Integer) As Boolean
        If Not AssignPipe(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id5, 3, False) Then Return False
        If Not AssignPipe(i, element(i).pEtype.Conn_Id5, element(i).pEtype.Conn_Id2, 4, False) Then Return False
        If Not AssignPipe(i, element(i).pEtype.Conn_Id3, element(i).pEtype.Conn_Id5, 5, True) Then Return False
        If Not AssignPipe(i, element(i).pEtype.Conn_Id4, element(i).pEtype.Conn_Id5, 6, True) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Rigid version of the four-leg cross layout.
    ''' </summary>
    Private Function Assign4WayValve(ByVal i As Integer) As Boolean
        If Not AssignRigid(i, element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id5, 3, False) Then Return False
        If Not AssignRigid(i, element(i).pEtype.Conn_Id5, element(i).pEtype.Conn_Id2, 4, False) Then Return False
        If Not AssignRigid(i, element(i).pEtype.Conn_Id3, element(i).pEtype.Conn_Id5, 5, True) Then Return False
        If Not AssignRigid(i, element(i).pEtype.Conn_Id4, element(i).pEtype.Conn_Id5, 6, True) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Grows `KPElem` by one slot and leaves `numelt` as the index of the new block; every Assign
    ''' helper depends on this. Returns False if the block cannot be assigned to component `i`.
    ''' </summary>
    Private Function CreateKPElemBlock(ByVal i As Integer, ByVal ID1 As Integer, ByVal ID2 As Integer, ByVal pos As Byte, ByVal BendNode As Integer) As Boolean
        numelt += 1
        ReDim Preserve KPElem(numelt)
        KPElem(numelt) = New _ST_ElementBlock
        If KPElem(numelt).assign(i, ID1, ID2, pos, BendNode) = False Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Returns False, after logging, when either node id is 0 or the length is at most 0.0001.
    ''' `Decode_Node` is applied to each coordinate difference, not to the raw coordinates. Example:
    ''' decoded differences (3, 4, 0) give l = 5, so the segment is kept.
    ''' </summary>
    Private Function CheckElemLen(ByVal i As Integer, ByVal ID1 As Integer, ByVal ID2 As Integer) As Boolean
        Dim x, y, z, l As Double
        If ID1 = 0 Or ID2 = 0 Then
            AppendLogArr("Element length is zero for Component ID: " & _
                           element(i).pEtype.ComId & ". Hence excluded from Transfer.")
            Return False
        Else
            x = Decode_Node(Nodes(ID2).x - Nodes(ID1).x)
            y = Decode_Node(Nodes(ID2).y - Nodes(ID1).y)
            z = Decode_Node(Nodes(ID2).z - Nodes(ID1).z)
            l = Math.Sqrt(x ^ 2 + y ^ 2 + z ^ 2)
            If l <= 0.0001 Then
                AppendLogArr("Element length is zero for Component ID: " & _
                               element(i).pEtype.ComId & ". Hence excluded from Transfer.")
                Return False
            Else
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the 1-based index of a material. It first matches the description directly, then the
    ''' database's translated name in `mname(3)`. Only if both fail does it append a new
    ''' `_ST_Material` built from `mname`, so repeated descriptions reuse one entry.
    ''' </summary>
    Public Function GetMatName(ByVal MatDesc As String) As Integer
        Dim iMat As Integer
        Dim mname() As String
        For iMat = 1 To NumMat
            If KPMaterial(iMat).Desc = MatDesc Then Return iMat
        Next
        mname = DataBase.GetMaterialName(MatDesc)
        For iMat = 1 To NumMat
            If KPMaterial(iMat).Desc = mname(3) Then Return iMat
        Next
        NumMat += 1
        ReDim Preserve KPMaterial(NumMat)
        KPMaterial(NumMat) = New _ST_Material
        KPMaterial(NumMat).Assign(mname)
        Return NumMat
    End Function
    ''' <summary>
    ''' Always appends to `KPMaterial(NumMat)`, the most recently added material. This is not
    ''' necessarily the index the last `GetMatName` call returned when that call found an existing
    ''' entry.
    ''' </summary>
    Public Sub StoreMatProps(ByVal Details() As Object)
        With KPMaterial(NumMat)
            .NumProps += 1
            ReDim Preserve .mprop(.NumProps)
            .mprop(.NumProps) = New _ST_MaterialProp
            .mprop(.NumProps).assign(.Name, Details)
        End With
    End Sub

    ''' <summary>
    ''' Returns a section index, or -1 when a missing OD or thickness cannot be filled from the
    ''' database by nominal size. Sections are shared only when all four decoded values are exactly
    ''' equal.
    ''' </summary>
    Public Function GetSectionName(ByVal NS As Double, ByVal OD As Double, _
                        ByVal Thk As Double, ByVal InsThk As Double, ByVal InsDen As Double) As Integer
        Dim SecAssign() As Double = New Double(1) {}
        If OD <= 0.0# Or Thk <= 0.0# Then
            ' The database is consulted only when OD or thickness is non-positive. When both are
            ' given, `SecAssign` stays at zeros and is not read.
            SecAssign = DataBase.GetDimensions(NS)
            If SecAssign(0) = 0 Or SecAssign(1) = 0 Then
                Return -1
            End If
        End If
        If OD <= 0.0# Then
            OD = SecAssign(0)
            ' Database values are divided by 25.4 (millimetres per inch) when `PropUnitIdent` is
            ' "PROP". For example, 114.3 becomes 4.5.
            If PropUnitIdent = "PROP" Then OD /= 25.4
        End If
        If Thk <= 0.0# Then
            Thk = SecAssign(1)
            If PropUnitIdent = "PROP" Then Thk /= 25.4
        End If
        ' Decoding happens after the defaults are filled, so stored sections and the values
        ' compared against them are in the same units.
        OD = Decode_Dimension(OD)
        Thk = Decode_Dimension(Thk)

        If InsThk > 0 Then
            InsThk = Decode_Dimension(InsThk)
        Else
            InsThk = 0
        End If
        If InsDen > 0 Then
            InsDen = Decode_Dimension(InsDen)
        Else
            ' A missing density becomes 0.001 rather than 0. Sections without a density therefore
            ' still match one another.
            InsDen = 0.001
        End If
        Dim iSec As Integer
        For iSec = 1 To NumSect
            ' This is exact Double equality; values that differ only by rounding create separate
            ' sections.
            If KPSection(iSec).OD = OD And KPSection(iSec).Thk = Thk _
               And KPSection(iSec).Insulation_Thk = InsThk _
               And KPSection(iSec).Insulation_Density = InsDen Then Return (iSec)
        Next
        NumSect += 1
        ReDim Preserve KPSection(NumSect)
        KPSection(NumSect) = New _ST_Section
        KPSection(NumSect).assign(OD, Thk, InsThk, InsDen)
        Return NumSect
    End Function
    ''' <summary>
    ''' This overload matches on OD and thickness only, so it can return a section created by the
    ''' insulated overload. New sections it creates get zero insulation thickness and zero density.
    ''' </summary>
    Public Function GetSectionName(ByVal NS As Double, ByVal OD As Double, _
                        ByVal Thk As Double) As Integer
        Dim SecAssign() As Double = New Double(1) {}
        Dim iSec As Integer
        Dim InsThk As Double = 0.0#
        Dim InsDen As Double = 0.0#
        If OD <= 0.0# Or Thk <= 0.0# Then
            SecAssign = DataBase.GetDimensions(NS)
            If SecAssign(0) = 0 Or SecAssign(1) = 0 Then
                Return -1
            End If
        End If
        If OD <= 0.0# Then
            OD = SecAssign(0)
            If PropUnitIdent = "PROP" Then OD /= 25.4
        End If
        If Thk <= 0.0# Then
            Thk = SecAssign(1)
            If PropUnitIdent = "PROP" Then Thk /= 25.4
        End If
        OD = Decode_Dimension(OD)
        Thk = Decode_Dimension(Thk)
        For iSec = 1 To NumSect
            If KPSection(iSec).OD = OD And KPSection(iSec).Thk = Thk Then Return (iSec)
        Next
        NumSect += 1
        ReDim Preserve KPSection(NumSect)
        KPSection(NumSect) = New _ST_Section
        KPSection(NumSect).assign(OD, Thk, InsThk, InsDen)
        Return NumSect
    End Function
    ''' <summary>
    ''' Uses design pressure and temperature (`P3`/`T3`) when `DesignCond` is set, otherwise
    ''' operating values (`P1`/`T1`). A temperature of 0 or below `NegativeTemp` is replaced by
    ''' `DefaultTemp`. Both modes compare against the stored `P1`/`T1` and specific gravity. With no
    ''' match, or no loads yet, a new `KPLoads` entry is built from `Loads(i)`.
    ''' </summary>
    Public Function GetLoadName(ByVal i As Integer) As Integer
        Dim nload As Integer
        Dim T As Double
        For nload = 1 To TotalLoads
            If DesignCond Then
                If Loads(i).T3 = 0 Or Loads(i).T3 < NegativeTemp Then
                    T = DefaultTemp
                Else
                    T = Loads(i).T3
                End If
                If Loads(i).P3 = KPLoads(nload).P1 And _
                    T = KPLoads(nload).T1 And _
                    Loads(i).Specific_Gravity = KPLoads(nload).Specific_Gravity Then Return (nload)
            Else
                If Loads(i).T1 = 0 Or Loads(i).T1 < NegativeTemp Then
                    T = DefaultTemp
                Else
                    T = Loads(i).T1
                End If
                If Loads(i).P1 = KPLoads(nload).P1 And _
                    T = KPLoads(nload).T1 And _
                    Loads(i).Specific_Gravity = KPLoads(nload).Specific_Gravity Then Return (nload)
            End If
        Next
        TotalLoads += 1
        ReDim Preserve KPLoads(TotalLoads)
        KPLoads(TotalLoads) = New _ST_Load
        KPLoads(TotalLoads).assign(i)
        Return TotalLoads
    End Function

    ''' <summary>
    ''' `ResFlag` counts the element ends at each node: 1 is a free end, 2 an inline joint, 3 or
    ''' more a junction. Nodes with a count of exactly 1 are collected into `DisConNodesArr`. Counts
    ''' only ever increase, so this must run once per network.
    ''' </summary>
    Private Sub GetDisconnNodes()
        Dim i, j As Integer
        For i = 1 To numelt
            SetRestFlag(i, KPElem(i).From_Node)
            SetRestFlag(i, KPElem(i).To_Node)
        Next
        For j = 1 To NodesArr.GetUpperBound(0)
            If Nodes(NodesArr(j)).ResFlag = 1 Then
                DisConInx += 1
                ReDim Preserve DisConNodesArr(DisConInx)
                DisConNodesArr(DisConInx) = NodesArr(j)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only nodes listed in `NodesArr(1..numnodes)` are counted. `ElemInx` ends up holding the last
    ''' element that touches the node.
    ''' </summary>
    Private Sub SetRestFlag(ByVal i As Integer, ByVal NodeNum As Integer)
        Dim j As Integer
        For j = 1 To numnodes
            If NodesArr(j) = NodeNum Then
                Nodes(NodeNum).ResFlag += 1
                Nodes(NodeNum).ElemInx = i
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True when `NextEl` continues `PrevEl` in a straight line. The shared node is
    ''' `PrevEl`'s to-node unless its from-node coincides with one of `NextEl`'s ends. Two bend
    ''' halves always continue, and any node with fewer than three connections always continues.
    ''' Only at junctions are the direction cosines compared.
    ''' </summary>
    Private Function CheckDirection(ByVal PrevEl As Integer, ByVal NextEl As Integer) As Boolean
        Dim xp, yp, zp, xn, yn, zn, lp, ln As Double
        Dim Node As Integer
        Node = KPElem(PrevEl).To_Node
        If KPElem(PrevEl).From_Node = KPElem(NextEl).From_Node _
            Or KPElem(PrevEl).From_Node = KPElem(NextEl).To_Node Then
            Node = KPElem(PrevEl).From_Node
        End If

        If KPElem(PrevEl).PDElTyp = "EL" And KPElem(NextEl).PDElTyp = "EL" Then
            Return True
        End If

        If Not Nodes(Node).ResFlag >= 3 Then Return True
        xp = Nodes(KPElem(PrevEl).To_Node).x - Nodes(KPElem(PrevEl).From_Node).x
        yp = Nodes(KPElem(PrevEl).To_Node).y - Nodes(KPElem(PrevEl).From_Node).y
        zp = Nodes(KPElem(PrevEl).To_Node).z - Nodes(KPElem(PrevEl).From_Node).z
        lp = Math.Sqrt(xp ^ 2 + yp ^ 2 + zp ^ 2)
        ' Absolute values make opposite directions count as collinear. Example: previous (1,0,0)
        ' and next (0,1,0) give `xp - xn` = 1, which is not below 0.01, so the result is False.
        xp = Math.Abs(xp / lp)
        yp = Math.Abs(yp / lp)
        zp = Math.Abs(zp / lp)

        xn = Nodes(KPElem(NextEl).To_Node).x - Nodes(KPElem(NextEl).From_Node).x
        yn = Nodes(KPElem(NextEl).To_Node).y - Nodes(KPElem(NextEl).From_Node).y
        zn = Nodes(KPElem(NextEl).To_Node).z - Nodes(KPElem(NextEl).From_Node).z
        ln = Math.Sqrt(xn ^ 2 + yn ^ 2 + zn ^ 2)
        xn = Math.Abs(xn / ln)
        yn = Math.Abs(yn / ln)
        zn = Math.Abs(zn / ln)
        If xp - xn < 0.01 And yp - yn < 0.01 And zp - zn < 0.01 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Walks a chain from `NodeNumber` into `ElArr` starting at slot `SeqNo`. Each unprocessed
    ''' element touching the current node that `CheckDirection` accepts is appended, and the walk
    ''' moves on to that element's far end. Returns the next free slot. Elements rejected at a
    ''' junction stay unprocessed for later passes.
    ''' </summary>
    Private Function SequenceBranches(ByVal NodeNumber As Integer, _
            ByVal SeqNo As Integer, ByRef ElArr() As _ST_ElementBlock, ByVal Ei As Integer) As Integer
        Dim i As Integer = 1
        Dim Node As Integer = NodeNumber
        Dim NodeCache As Integer
        Dim OldEi As Integer = Ei
        Do Until i > KPElem.GetUpperBound(0)
            ' `Ei`, the element the chain started from, is already stored and marked, so it is
            ' excluded.
            If i <> Ei And Not KPElem(i).ElPro Then
                If (KPElem(i).From_Node = Node Or KPElem(i).To_Node = Node) And Not KPElem(i).ElPro Then
                    NodeCache = Node
                    If KPElem(i).From_Node = Node Then
                        KPElem(i).ixf = KPElem(i).From_Node
                        KPElem(i).ixn = KPElem(i).To_Node
                        Node = KPElem(i).To_Node
                    Else
                        KPElem(i).ixf = KPElem(i).To_Node
                        KPElem(i).ixn = KPElem(i).From_Node
                        Node = KPElem(i).From_Node
                    End If
                    If Not CheckDirection(OldEi, i) Then
                        ' A rejected element must not move the walk, so the node is restored.
                        ' `ixf`/`ixn` keep the values just written until a later pass overwrites
                        ' them.
                        Node = NodeCache
                    Else
                        OldEi = i
                        ReDim Preserve ElArr(SeqNo)
                        ElArr(SeqNo) = KPElem(i)
                        SeqNo += 1
                        KPElem(i).ElPro = True
                        ' Setting `i` to 0 restarts the scan at 1 after the increment, because
                        ' elements earlier in `KPElem` may touch the new node.
                        i = 0
                    End If
                End If
            End If
            i += 1
        Loop
        Return SeqNo
    End Function
    ''' <summary>
    ''' Receives, in 0-based order, the element indices meeting at one junction. With four or more,
    ''' the leg with the same nominal size as the first is treated as the run, and the other two of
    ''' the first four are flagged. With three legs, or four with no size match, direction decides.
    ''' If legs 0 and 1 are collinear, leg 2 is the branch; else if 1 and 2 are, leg 0 is; otherwise
    ''' leg 1 is. Flags are only ever set, never cleared.
    ''' </summary>
    Private Function AssignBranElemFlag(ByVal BrElems() As Integer)
        If BrElems.GetUpperBound(0) > 2 Then
            If KPElem(BrElems(0)).NS = KPElem(BrElems(1)).NS Then
                If KPElem(BrElems(2)).BrElem = False Then KPElem(BrElems(2)).BrElem = True
                If KPElem(BrElems(3)).BrElem = False Then KPElem(BrElems(3)).BrElem = True
                Exit Function
            End If
            If KPElem(BrElems(0)).NS = KPElem(BrElems(2)).NS Then
                If KPElem(BrElems(1)).BrElem = False Then KPElem(BrElems(1)).BrElem = True
                If KPElem(BrElems(3)).BrElem = False Then KPElem(BrElems(3)).BrElem = True
                Exit Function
            End If
            If KPElem(BrElems(0)).NS = KPElem(BrElems(3)).NS Then
                If KPElem(BrElems(1)).BrElem = False Then KPElem(BrElems(1)).BrElem = True
                If KPElem(BrElems(2)).BrElem = False Then KPElem(BrElems(2)).BrElem = True
                Exit Function
            End If
        End If

        If BrElems.GetUpperBound(0) > 1 Then
            If CheckDirection(BrElems(0), BrElems(1)) Then
                If KPElem(BrElems(2)).BrElem = False Then KPElem(BrElems(2)).BrElem = True
            Else
                If CheckDirection(BrElems(1), BrElems(2)) = True Then
                    If KPElem(BrElems(0)).BrElem = False Then KPElem(BrElems(0)).BrElem = True
                Else
                    If KPElem(BrElems(1)).BrElem = False Then KPElem(BrElems(1)).BrElem = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' For every junction node (`ResFlag` above 2), gathers all `KPElem` indices touching it and
    ''' lets `AssignBranElemFlag` choose the branch legs. The array is re-dimensioned from slot 0
    ''' each time, so entries from an earlier node are overwritten.
    ''' </summary>
    Private Function IdentifyBranchElements()
        Dim i, j, ct As Integer
        Dim BranElems() As Integer
        For i = 1 To NodesArr.GetUpperBound(0)
            ct = 0
            If Nodes(NodesArr(i)).ResFlag > 2 Then
                Dim Node As Integer = NodesArr(i)
                For j = 1 To KPElem.GetUpperBound(0)
                    If KPElem(j).From_Node = Node Or KPElem(j).To_Node = Node Then
                        ReDim Preserve BranElems(ct)
                        BranElems(ct) = j
                        ct += 1
                    End If
                Next
                AssignBranElemFlag(BranElems)
            End If
        Next
    End Function
    ''' <summary>
    ''' Runs four passes in a fixed order, and `ElPro` stops any element from being sequenced twice.
    ''' First, branch elements are walked outward from their junction end into `KPBrEl`. Second, the
    ''' run touching `MinAnchorNode` goes into `KPMaEl`. Third come chains starting at free ends.
    ''' Fourth, anything left over, such as closed loops. `DefFromNode` marks the first element of
    ''' each chain.
    ''' </summary>
    Private Function SequenceNetwork()
        Dim inx As Integer = 1
        Dim i, n As Integer
        GetDisconnNodes()
        IdentifyBranchElements()

        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).BrElem = True And KPElem(i).ElPro = False Then
                n = 0
                If Nodes(KPElem(i).From_Node).ResFlag > 2 Then
                    KPElem(i).ixf = KPElem(i).From_Node
                    KPElem(i).ixn = KPElem(i).To_Node
                    n = KPElem(i).To_Node
                End If
                ' If both ends are junctions, this later check wins and the walk starts from
                ' `From_Node`.
                If Nodes(KPElem(i).To_Node).ResFlag > 2 Then
                    KPElem(i).ixf = KPElem(i).To_Node
                    KPElem(i).ixn = KPElem(i).From_Node
                    n = KPElem(i).From_Node
                End If
                If n <> 0 Then
                    KPElem(i).ElPro = True
                    KPElem(i).DefFromNode = True
                    ReDim Preserve KPBrEl(inx)
                    KPBrEl(inx) = KPElem(i)
                    inx = SequenceBranches(n, inx + 1, KPBrEl, i)
                End If
            End If
        Next i

        ' The main-element array is filled from slot 1, independently of the branch array.
        inx = 1 : n = 0
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).ElPro = False Then
                n = 0
                If KPElem(i).From_Node = MinAnchorNode Then
                    KPElem(i).ixf = KPElem(i).From_Node
                    KPElem(i).ixn = KPElem(i).To_Node
                    n = KPElem(i).To_Node
                    ' Exiting the loop keeps `i` on the matching element for the block below.
                    ' Without a match, `n` stays 0 and that block is skipped.
                    Exit For
                End If
                If KPElem(i).To_Node = MinAnchorNode Then
                    n = KPElem(i).From_Node
                    KPElem(i).ixf = KPElem(i).To_Node
                    KPElem(i).ixn = KPElem(i).From_Node
                    Exit For
                End If
            End If
        Next
        If n <> 0 Then
            KPElem(i).DefFromNode = True
            KPElem(i).ElPro = True
            ReDim Preserve KPMaEl(inx)
            KPMaEl(inx) = KPElem(i)
            inx = SequenceBranches(n, inx + 1, KPMaEl, i)
        End If

        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).ElPro = False Then
                n = 0
                ' A count below 2 means a free end; a node not in `NodesArr` also counts 0. If
                ' both ends qualify, the to-node check below wins.
                If Nodes(KPElem(i).From_Node).ResFlag < 2 Then
                    KPElem(i).ixf = KPElem(i).From_Node
                    KPElem(i).ixn = KPElem(i).To_Node
                    n = KPElem(i).To_Node
                End If
                If Nodes(KPElem(i).To_Node).ResFlag < 2 Then
                    KPElem(i).ixf = KPElem(i).To_Node
                    KPElem(i).ixn = KPElem(i).From_Node
                    n = KPElem(i).From_Node
                End If
                If n <> 0 Then
                    KPElem(i).ElPro = True
                    KPElem(i).DefFromNode = True
                    ReDim Preserve KPMaEl(inx)
                    KPMaEl(inx) = KPElem(i)
                    inx = SequenceBranches(n, inx + 1, KPMaEl, i)
                End If
            End If
        Next i

        ' Leftover elements, typically loops with no free end or anchor, start from `From_Node`
        ' with no direction choice.
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).ElPro = False Then
                n = KPElem(i).To_Node
                KPElem(i).ixf = KPElem(i).From_Node
                KPElem(i).ixn = KPElem(i).To_Node
                KPElem(i).DefFromNode = True
                KPElem(i).ElPro = True
                ReDim Preserve KPMaEl(inx)
                KPMaEl(inx) = KPElem(i)
                inx = SequenceBranches(n, inx + 1, KPMaEl, i)
            End If
        Next i
    End Function
    ''' <summary>
    ''' Rebuilds `KPElem` with the main chains in slots 1..j and the branch chains after them. If
    ''' there are no main elements, `j` stays 0 and the branches start at slot 1.
    ''' </summary>
    Private Function ReOrderElem()
        ReDim KPElem(0)
        Dim i, j As Integer
        If KPMaEl Is Nothing Then
        Else
            If KPMaEl.GetUpperBound(0) > 0 Then
                j = KPMaEl.GetUpperBound(0)
                For i = 1 To KPMaEl.GetUpperBound(0)
                    ReDim Preserve KPElem(i)
                    KPElem(i) = KPMaEl(i)
                Next i
            End If
        End If
        If KPBrEl Is Nothing Then
        Else
            If KPBrEl.GetUpperBound(0) > 0 Then
                For i = 1 To KPBrEl.GetUpperBound(0)
                    ReDim Preserve KPElem(j + i)
                    KPElem(j + i) = KPBrEl(i)
                Next i
            End If
        End If
    End Function
    ''' <summary>
    ''' Gives each block its new position in the rebuilt `KPElem`, so it must run after
    ''' `ReOrderElem`.
    ''' </summary>
    Private Function ReAssign()
        Dim i As Integer
        For i = 1 To KPElem.GetUpperBound(0)
            KPElem(i).ReAssign(i)
        Next
    End Function
    ''' <summary>
    ''' Delegates to `KPDTypes`; `FormNetwork` calls this only for the PDS or PCF suites.
    ''' </summary>
    Private Function AnchorDisconEnds()
        KPDTypes.CreateDisConnEndAnch()
        Return True
    End Function
    ''' <summary>
    ''' Gives `ReplaceNode` to every element and data record whose `ToEnd` is `FindNode` and has no
    ''' new number yet, so the first number assigned to a node is kept. `KPData` may be Nothing when
    ''' no data records were created.
    ''' </summary>
    Private Function FindReplace(ByVal FindNode As Integer, ByVal ReplaceNode As Integer)
        Dim i As Integer
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).pEtype.NewNode = 0 Then
                If KPElem(i).pEtype.ToEnd = FindNode Then
                    KPElem(i).pEtype.NewNode = ReplaceNode
                End If
            End If
        Next
        If KPData Is Nothing Then
        Else
            For i = 1 To KPData.GetUpperBound(0)
                If KPData(i).pEtype.NewNode = 0 Then
                    If KPData(i).pEtype.ToEnd = FindNode Then
                        KPData(i).pEtype.NewNode = ReplaceNode
                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns the new number already given to `FindNode`, either as a chain-start from-node or as
    ''' a to-end, or 0 if it has none yet.
    ''' </summary>
    Private Function NodeIndex(ByVal FindNode As Integer) As Integer
        Dim i As Integer
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).From_Node = FindNode And KPElem(i).NewNode <> 0 Then
                Return (KPElem(i).NewNode)
            ElseIf KPElem(i).pEtype.Toend = FindNode And KPElem(i).pEtype.NewNode <> 0 Then
                Return (KPElem(i).pEtype.NewNode)
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Keeps the `LNodes` table in step with the element renumbering.
    ''' </summary>
    Private Function FindReplaceLnodNumber(ByVal FindNode As Integer, _
                                            ByVal ReplaceNode As Integer)
        Dim i As Integer
        For i = 1 To LNodes.GetUpperBound(0)
            If LNodes(i).Node = FindNode Then LNodes(i).NewNode = ReplaceNode
        Next
    End Function
    ''' <summary>
    ''' Numbers nodes in final element order from `StartNode` in steps of `NodeIncrement`. A chain
    ''' start gets a number for its from-node, reusing an existing one via `NodeIndex`, and each
    ''' to-end gets the next number unless `FindReplace` already set it. Example: with a start of 10
    ''' and a step of 10, the first element gets 10 for its from-node and 20 for its to-end, and the
    ''' next element's to-end gets 30.
    ''' </summary>
    Private Function RenumberNodes()
        Dim i, j As Integer
        Dim Node As Integer = StartNode
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).DefFromNode = True Then
                j = NodeIndex(KPElem(i).From_Node)
                If KPElem(i).NewNode = 0 And j = 0 Then
                    KPElem(i).NewNode = Node
                    FindReplace(KPElem(i).From_Node, Node)
                    FindReplaceLnodNumber(KPElem(i).From_Node, Node)
                    Node += NodeIncrement
                ElseIf j > 0 Then
                    KPElem(i).NewNode = j
                End If
            End If
            If KPElem(i).pEtype.NewNode = 0 Then
                KPElem(i).pEtype.NewNode = Node
                FindReplace(KPElem(i).pEtype.ToEnd, Node)
                FindReplaceLnodNumber(KPElem(i).pEtype.ToEnd, Node)
                Node += NodeIncrement
            End If
        Next
    End Function

    Private Function DeleteUnwantedElements()
        Dim i, j As Integer
        ' The limit text is split on "/" into a metric value and an inch value. For example,
        ' "50/2" gives 50, or 2 when `BoreUnits` is "IN". Text without "/", or that is not a
        ' number, throws, which `ProcessElement` catches.
        Dim DiaLim() As String = Mainform.DiaLimit.Text.Split("/")
        Dim DiaLimit As Double = Convert.ToDouble(DiaLim(0))
        If BoreUnits = "IN" Then DiaLimit = Convert.ToDouble(DiaLim(1))
        For i = 1 To KPElem.GetUpperBound(0)
            ' An NS of 0 is never treated as below the limit.
            If KPElem(i).NS <> 0 And KPElem(i).NS < DiaLimit Then
                KPElem(i).Deleted = True
            End If
            ' When a chain-start element is deleted, the following element becomes the chain
            ' start, so `RenumberNodes` still numbers that chain's first node.
            If KPElem(i).Deleted = True And KPElem(i).DefFromNode = True And (i + 1) <= KPElem.GetUpperBound(0) Then
                If KPElem(i + 1).DefFromNode = False Then
                    KPElem(i + 1).DefFromNode = True
                End If
            End If
            ' Guarded by `numDtypes` because `KPData` is never allocated when no data records were
            ' added. BRANSIF records at either end of a deleted element are deleted too.
            If numDtypes > 0 Then
                For j = 1 To KPData.GetUpperBound(0)
                    If (KPData(j).pEtype.ToEnd = KPElem(i).From_Node Or KPData(j).pEtype.ToEnd = KPElem(i).To_Node) And _
                        KPElem(i).Deleted = True And _
                        KPData(j).Dtype = "BRANSIF" Then
                        KPData(j).Deleted = True
                    End If
                Next
            End If
        Next
    End Function
    ''' <summary>
    ''' The steps must run in this order. Sequencing fills `KPMaEl`/`KPBrEl`, `ReOrderElem` rebuilds
    ''' `KPElem` from them, and `ReAssign` fixes positions before anchoring, deletion and
    ''' renumbering read them. Returns True unless an exception escapes to `ProcessElement`.
    ''' </summary>
    Private Function FormNetwork() As Boolean
        SequenceNetwork()

        ReOrderElem()

        ReAssign()

        If PDSSuite() Or PCFSuite() Then
            AnchorDisconEnds()
        End If

        DeleteUnwantedElements()

        If ReArrangeNode = True Then RenumberNodes()

        Return True
    End Function
End Class
