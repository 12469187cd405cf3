' Builds and writes one rigid-element record, or an expansion-joint record for bellows, for the
' current element. assign works out the record's weight: the element's own dry weight, or for 3W
' and 4W tees a share of the whole tee's weight. For a tee it first calls CalcTotalWt once, which
' needs getDimenValues to fill the private diameter, wall and specific-gravity fields, and caches
' the total on the element. Write then emits the record with that weight, so assign must run
' first. Both read the global numelt, which must point at the element being converted.
Option Explicit On

Public Class _ST_Rigid
    Public EInx As Integer 'element index
    Public ToEnd As Integer 'To end of rigid
    Public NewNode As Integer 'Additional node added to identify 4 way bends split 
    ''' <summary>
    ''' After assign this is never negative; it is the WGT value that Write emits.
    ''' </summary>
    Private Weight As Double 'Weight including insulation;


    Private OD1, OD2, OD3, OD4, Thk1, Thk2, Thk3, Thk4, Sp_Grav As Double
    Public Dtype, DStr As String
    Public IsBellow As Boolean = False

    ''' <summary>
    ''' i indexes element while numelt indexes KPElem, so both must refer to the same component. The
    ''' function returns True on every path.
    ''' </summary>
    Public Function assign(ByVal i As Integer) As Boolean
        Dim GetDist As Double
        Dim CompLength As Double

        'Initializng to get recorded 
        GetDist = PipeLength(KPElem(numelt).From_Node, KPElem(numelt).To_Node)
        'Getting Element index 

        EInx = numelt
        'Getting Destination NodeNum
        ToEnd = KPElem(numelt).To_Node

        Weight = Decode_Weight(element(i).pEtype.DryWt)

        Select Case element(i).Etype
            Case "3W", "4W" ' Tee Reducer 
                ' Flag marks TotalWt as already computed, so a later call for the same element
                ' reuses the stored total instead of recomputing it.
                If Not element(i).pEtype.Flag Then CalcTotalWt(i)

                ' CompLength is the sum of two straight-through spans of the tee. For example,
                ' with spans of 300 and 200 and an element length of 100, this element gets
                ' 100/500, or 20%, of TotalWt.
                CompLength = PipeLength(element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id2) + PipeLength(element(i).pEtype.Conn_Id3, element(i).pEtype.Conn_Id4)
                Weight = GetWeight(GetDist, CompLength, element(i).pEtype.TotalWt)
            Case "BL"

                If element(i).pEtype.DryWt > 0 Then Weight = Decode_Weight(element(i).pEtype.DryWt)
                ' IsBellow makes Write use the JE form with rigid stiffnesses instead of JR.
                IsBellow = True

        End Select

        ' A negative decoded weight is clamped so that WGT is never written below zero.
        If Weight < 0 Then Weight = 0
        Return True
    End Function

    ''' <summary>
    ''' WNode is written right after the T tag. Dtype and DStr are spliced in as they stand, and an
    ''' unset String field adds no text.
    ''' </summary>
    Public Sub Write(ByVal WNode As Integer)

        If IsBellow Then
            KPfile.Write("T" & WNode & Dtype & ",JE" & ",M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName & ",ES(RIGID,RIGID,RIGID)" & ", WGT=" & Weight & DStr)
        Else
        KPfile.Write("T" & WNode & Dtype & ",JR" & ",M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName & ",WGT=" & Weight & DStr)
        End If
    End Sub


    ''' <summary>
    ''' Gives the straight-line distance between two nodes' coordinates, and the order of the
    ''' arguments does not matter. For example, nodes at (0,0,0) and (3,4,0) give 5.
    ''' </summary>
    Private Function PipeLength(ByVal From_node As Integer, ByVal To_node As Integer) As Double
        Dim DX As Double
        Dim DY As Double
        Dim DZ As Double

        DX = Nodes(To_node).x - Nodes(From_node).x
        DY = Nodes(To_node).y - Nodes(From_node).y
        DZ = Nodes(To_node).z - Nodes(From_node).z

        PipeLength = Math.Sqrt(DX ^ 2 + DY ^ 2 + DZ ^ 2)
    End Function

    Private Function GetWeight(ByVal len As Double, ByVal TotalLen As Double, ByVal TotalWt As Double) As Double
        GetWeight = len / TotalLen * TotalWt
    End Function

    ''' <summary>
    ''' Adds the contents weight of each leg to the dry weight and stores the sum on the element.
    ''' Each leg is measured from its end connection to a shared node: Conn_Id4 for 3W and Conn_Id5
    ''' for 4W.
    ''' </summary>
    Private Sub CalcTotalWt(ByVal i As Integer)

        'Conversion;
        Dim Unit As Double
        Dim MassUnit As Double

        getDimenValues(i)
        Dim ContentsWt1, ContentsWt2, ContentsWt3, ContentsWt4 As Double

        ' Length and mass scale factors depend on the global load and node unit modes. Node
        ' coordinates are multiplied or divided by 25.4 only when the two modes differ. Times the
        ' 1000 below, MassUnit is water's 1E-6 kg/mm3 or 0.0361 lb/in3.
        If LoadUnitIdent = "MLOAD" Then
            MassUnit = 1.0E-9
            If NodeUnitIdent = "NODE" Then
                Unit = 25.4
            Else
                Unit = 1
            End If
        Else
            MassUnit = 3.612729E-05
            If NodeUnitIdent = "MNODE" Then
                Unit = 1 / 25.4
            Else
                Unit = 1
            End If
        End If

        ' The contents of each leg weigh PI/4 times the bore (OD minus two walls) squared, times its
        ' length, specific gravity and water's density. For 3W, ContentsWt4 stays 0.
        Select Case element(i).Etype
            Case "3W"
                ' Unit scales only the leg length, not the bore. For example, if Decode_Dimension
                ' yields 100 mm, with a 1000 mm leg, Unit 1, gravity 1 and MLOAD, the result is
                ' PI/4*10000*1000*1000*1E-9, about 7.85.
                ContentsWt1 = PI / 4 * (Decode_Dimension(OD1 - 2 * Thk1)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id4) * Unit * Sp_Grav * 1000 * MassUnit
                ContentsWt2 = PI / 4 * (Decode_Dimension(OD2 - 2 * Thk2)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id4, element(i).pEtype.Conn_Id2) * Unit * Sp_Grav * 1000 * MassUnit
                ContentsWt3 = PI / 4 * (Decode_Dimension(OD3 - 2 * Thk3)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id4, element(i).pEtype.Conn_Id3) * Unit * Sp_Grav * 1000 * MassUnit
            Case "4W"
                ContentsWt1 = PI / 4 * (Decode_Dimension(OD1 - 2 * Thk1)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id1, element(i).pEtype.Conn_Id5) * Unit * Sp_Grav * 1000 * MassUnit
                ContentsWt2 = PI / 4 * (Decode_Dimension(OD2 - 2 * Thk2)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id5, element(i).pEtype.Conn_Id2) * Unit * Sp_Grav * 1000 * MassUnit
                ContentsWt3 = PI / 4 * (Decode_Dimension(OD3 - 2 * Thk3)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id5, element(i).pEtype.Conn_Id3) * Unit * Sp_Grav * 1000 * MassUnit
                ContentsWt4 = PI / 4 * (Decode_Dimension(OD4 - 2 * Thk4)) ^ 2 * _
                PipeLength(element(i).pEtype.Conn_Id5, element(i).pEtype.Conn_Id4) * Unit * Sp_Grav * 1000 * MassUnit
        End Select


        Dim DryWt As Double
        ' A negative DryWt leaves DryWt at 0, so only the contents are counted.
        If element(i).pEtype.DryWt >= 0 Then
            DryWt = Decode_Weight(element(i).pEtype.DryWt)
        End If

        element(i).pEtype.TotalWt = ContentsWt1 + ContentsWt2 + ContentsWt3 + ContentsWt4 + DryWt
        element(i).pEtype.Flag = True


    End Sub
    ''' <summary>
    ''' Each OD and wall thickness comes from the element when it is positive. Otherwise it is
    ''' looked up by nominal size in the database, where slot 0 holds the OD and slot 1 the wall,
    ''' and the value is divided by DbFactor.
    ''' </summary>
    Private Sub getDimenValues(ByVal i As Integer)
        Dim pEtype As Object
        Dim CompDim As Double()

        pEtype = element(i).pEtype
        ' CompDim is given two slots; each GetDimensions call then replaces the array.
        ReDim CompDim(1)
        ' The section table is in millimetres; with PROP units the lengths are inches.
        Dim DbFactor As Double = If(PropUnitIdent = "PROP", 25.4, 1)

        If pEtype.OD1 > 0 Then
            OD1 = pEtype.OD1
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS1)
            OD1 = CompDim(0) / DbFactor
        End If

        If pEtype.WallThk1 > 0 Then
            Thk1 = pEtype.WallThk1
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS1)
            Thk1 = CompDim(1) / DbFactor
        End If

        If pEtype.OD2 > 0 Then
            OD2 = pEtype.OD2
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS2)
            OD2 = CompDim(0) / DbFactor
        End If

        If pEtype.WallThk2 > 0 Then
            Thk2 = pEtype.WallThk2
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS2)
            Thk2 = CompDim(1) / DbFactor
        End If

        If pEtype.OD3 > 0 Then
            OD3 = pEtype.OD3
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS3)
            OD3 = CompDim(0) / DbFactor
        End If

        If pEtype.WallThk3 > 0 Then
            Thk3 = pEtype.WallThk3
        Else
            CompDim = DataBase.GetDimensions(pEtype.NS3)
            Thk3 = CompDim(1) / DbFactor
        End If


        ' The fourth leg is read only for 4W, so for a 3W, OD4 and Thk4 keep their earlier values,
        ' which CalcTotalWt does not use.
        If element(i).Etype = "4W" Then
            If pEtype.OD4 > 0 Then
                OD4 = pEtype.OD4
            Else
                CompDim = DataBase.GetDimensions(pEtype.NS4)
                OD4 = CompDim(0) / DbFactor
            End If

            If pEtype.WallThk4 > 0 Then
                Thk4 = pEtype.WallThk4
            Else
                CompDim = DataBase.GetDimensions(pEtype.NS4)
                Thk4 = CompDim(1) / DbFactor
            End If

        End If
        ' The gravity comes from the load of KPElem(numelt), not from element i.
        Sp_Grav = KPLoads(KPElem(numelt).LoadName).Specific_Gravity
        ' A gravity of zero is treated as 1, the value for water.
        If Sp_Grav = 0 Then Sp_Grav = 1

    End Sub
End Class
