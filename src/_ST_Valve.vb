''' <summary>
''' Records where a valve sits in the output element list and its weights, then writes one valve
''' line. assign takes numelt as the index into KPElem, so the KPElem entry at numelt must already
''' hold this valve's element when it runs; Write later builds the line from that entry.
''' </summary>
Public Class _ST_Valve
    Public EInx As Integer
    Public ToEnd As Integer
    Public NewNode As Integer
    Public Weight As Double
    Dim Add_Weight As String
    Public Dtype As String
    Public DStr As String


    Public Function assign(ByVal i As Integer) As Boolean
        EInx = numelt
        ToEnd = KPElem(numelt).To_Node
        If element(i).pEtype.DryWt > 0.0 Then Weight = Decode_Weight(element(i).pEtype.DryWt)
        ' Add_Weight stays empty when the operator weight is zero or less, so no AWGT field is
        ' written.
        If element(i).pEtype.OperatorWt > 0.0 Then Add_Weight = ",AWGT=" & Decode_Weight(element(i).pEtype.OperatorWt)
        Return True
    End Function

    Public Sub Write(ByVal WNode As Integer)
        'Write Valve Start Node 
        KPfile.Write("T" & WNode & Dtype & ",JV,M" & KPElem(EInx).MatName & ",P" & KPElem(EInx).SectName & ",X" & KPElem(EInx).Dx & ",Y" & KPElem(EInx).Dy & ",Z" & KPElem(EInx).Dz & ",CL=" & KPElem(EInx).LoadName & ",VWGT=" & Weight & Add_Weight & DStr)
    End Sub
End Class
