''' <summary>
''' Builds one output element block from a source element. assign reads the global element, Nodes
''' and Loads arrays to set the type, material, end nodes and coordinate deltas, and for parallel
''' positions the section and load names. ReAssign later re-reads the end nodes from KPElem and
''' recomputes the deltas. It may also replace pEtype with a bend record, using the PDElemInx and
''' BendNode values saved by assign, so assign must run first. pEtype must hold an object before
''' ReAssign is called, because ReAssign writes pEtype.ToEnd unconditionally.
''' </summary>
Public Class _ST_ElementBlock
    Public PDElTyp, PDBran, MatName, SectName, LoadName As String
    Public From_Node, To_Node, SeqNo, ixf, ixn, PDElemInx, BendNode, NewNode As Integer

    Public Dx, Dy, Dz As Double
    Public InsThk, InsDen, NS As Double

    Public BrElem As Boolean = False
    Public ElPro As Boolean = False
    Public DefFromNode As Boolean = False
    Public SupportNode, Deleted As Boolean
    Public Etype, Dtype As String
    Public pEtype, pDtype As Object
    ''' <summary>
    ''' Returns False only when the section lookup or the load lookup fails, after prompting and
    ''' logging. Any Pos outside 3 to 6 marks the block as a support node and skips both lookups, so
    ''' it returns True.
    ''' </summary>
    Function assign(ByVal i As Integer, ByVal FromNode As Integer, _
                    ByVal ToNode As Integer, ByVal Pos As Byte, _
                    ByVal BndNode As Integer) As Boolean
        Dim OD, thk As Double
        Dim LdInx As Integer 'KPLoads
        'Pos:   0 - Before Bend or First Point
        '       1 - Single Element or before a reducer
        '       2 - At Branch
        '       3 to 6 - Parallel (Based on Grth-Tea#, Bend#)
        If Pos <> 0 Then
            PDElTyp = element(i).Etype
            MatName = KPProcess.GetMatName(element(i).pEtype.Material)
        Else
            ' Pos 0 gets the fixed type "HA" and material "NA" without touching the element's
            ' material.
            PDElTyp = "HA"
            MatName = "NA"
        End If
        From_Node = FromNode
        To_Node = ToNode

        'SaveIndex of Bend
        If BndNode <> 0 Then
            ' A BendNode of zero leaves PDElemInx and BendNode as they were, so ReAssign builds a
            ' bend only if some call passed a non-zero bend node.
            PDElemInx = i
            BendNode = BndNode
        End If

        ' Each delta is the To coordinate minus the From coordinate, passed through Decode_Node;
        ' for example x going from 100 to 250 gives Decode_Node(150).
        Dx = Decode_Node(Nodes(ToNode).x - Nodes(FromNode).x)
        Dy = Decode_Node(Nodes(ToNode).y - Nodes(FromNode).y)
        Dz = Decode_Node(Nodes(ToNode).z - Nodes(FromNode).z)
        Select Case Pos
            Case 3
                NS = element(i).pEtype.NS1
                OD = element(i).pEtype.OD1
                thk = element(i).pEtype.WallThk1

            Case 4
                NS = element(i).pEtype.NS2
                OD = element(i).pEtype.OD2
                thk = element(i).pEtype.WallThk2

            Case 5
                NS = element(i).pEtype.NS3
                OD = element(i).pEtype.OD3
                thk = element(i).pEtype.WallThk3

            Case 6
                NS = element(i).pEtype.NS4
                OD = element(i).pEtype.OD4
                thk = element(i).pEtype.WallThk4

            Case Else
                ' Pos 0, 1, 2 and any value above 6 land here and leave NS, OD and thk unset.
                ' assign never clears SupportNode, so once set it stays set for this block.
                SupportNode = True
        End Select

        If Not SupportNode Then
            InsThk = element(i).pEtype.InsThk: InsDen = element(i).pEtype.InsDen
            SectName = KPProcess.GetSectionName(NS, OD, thk, InsThk, InsDen)

            ' GetSectionName returning -1 is the "bore not found" signal; the user is prompted,
            ' the same text is logged, and the block is rejected.
            If SectName = -1 Then
                'bore is not present in the StandardBore
                InputBox("The Bore value '" & NS & " " & BoreUnits.ToLower & _
                         "' specified for Component ID: " & _
                         element(i).pEtype.ComId & _
                         " is not available in Standard Bore Table.", "Error", _
                         element(i).pEtype.ComId)
                AppendLogArr("The Bore value '" & NS & " " & BoreUnits.ToLower & _
                             "' specified for Comp. ID: " & _
                             element(i).pEtype.ComId & _
                             " is not available in Standard Bore Table.")
                Return False
            End If

            ' LoadIndex returns 0 when no load matches, because valid load indices start at 1.
            LdInx = LoadIndex(i)
            If LdInx = 0 Then
                InputBox("Load value is not specified for Component ID: " & _
                         element(i).pEtype.ComId & _
                         ". Check the Neutral file and proceed.", "Error", _
                         element(i).pEtype.ComId)
                AppendLogArr("Load value is not specified for Comp. ID: " & _
                             element(i).pEtype.ComId & _
                             ". Check the Neutral file and proceed.")
                Return False
            End If
            LoadName = KPProcess.GetLoadName(LdInx)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Scans Loads(1) to Loads(numloads) for the first load whose ComId equals the element's
    ''' SegId1. It returns that index, or 0 when nothing matches or numloads is 0.
    ''' </summary>
    Private Function LoadIndex(ByVal i As Integer) As Integer
        Dim j As Integer
        For j = 1 To numloads
            If element(i).pEtype.SegId1 = Loads(j).ComId Then
                LoadIndex = j
                Exit For
            End If
        Next
    End Function

    Function ReAssign(ByVal inx As Integer)
        'there are Elements having the end in the same order
        'correct them
        'Create bend with the details
        If KPElem(inx).Etype = "REDUCER" Then
            ' When neither end matches ixf and ixn, the element runs the other way, so the two end
            ' sizes of the shared KPElem(inx) record are swapped in place.
            If From_Node <> ixf And To_Node <> ixn Then
                Dim OD1, thk1, OD2, thk2 As Double
                OD1 = KPElem(inx).pEtype.OD1
                thk1 = KPElem(inx).pEtype.Thk1
                OD2 = KPElem(inx).pEtype.OD2
                thk2 = KPElem(inx).pEtype.Thk2
                KPElem(inx).pEtype.OD1 = OD2
                KPElem(inx).pEtype.OD2 = OD1
                KPElem(inx).pEtype.thk1 = thk2
                KPElem(inx).pEtype.thk2 = thk1
            End If
        End If
        From_Node = KPElem(inx).ixf
        To_Node = KPElem(inx).ixn
        'Recalculate the DX, DY , DZ values
        Dx = Decode_Node(Nodes(To_Node).x - Nodes(From_Node).x)
        Dy = Decode_Node(Nodes(To_Node).y - Nodes(From_Node).y)
        Dz = Decode_Node(Nodes(To_Node).z - Nodes(From_Node).z)
        ' Set before the bend check, so a bend created below gets its own ToEnd instead.
        pEtype.ToEnd = To_Node

        ' A new _ST_Bend replaces pEtype only when the new To_Node is the saved bend node and
        ' assign recorded an element index. Its radius is decoded from that recorded element's
        ' BendRadius.
        If To_Node = BendNode And PDElemInx <> 0 Then
            Etype = "EL"
            pEtype = New _ST_Bend
            pEtype.Bend_Radius = Decode_Dimension(element(PDElemInx).pEtype.BendRadius)
            pEtype.toEnd = BendNode
            pEtype.Einx = inx
        End If
        ' Einx is set on whichever pEtype is current, bend or not.
        pEtype.Einx = inx
    End Function
End Class
