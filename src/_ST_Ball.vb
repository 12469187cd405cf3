''' <summary>
''' Builds the ball-joint text written to KPfile, where Dassign fills the support string from the
''' "CLVT" database entry or a rigid default and assign copies it from KPData.
''' </summary>
Public Class _ST_Ball
    Public ToEnd As Integer
    Public NodeNum As Integer
    Private Type As String
    Private Weight As Double
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean
    Public Dstr As String
    Public NewNode As Integer

    Public Sub assign(ByVal i As Integer)
        ToEnd = KPData(i).To_Node
        Dstr = KPData(i).pDtype.WriteStr
    End Sub

    Public Sub Dassign(ByVal DTNode As Integer, ByVal i As Integer)
        NodeNum = DTNode
        Dstr = DataBase.GetSupportType("CLVT")
        If Dstr = "" Then
            Dstr = "RK(Rigid,Rigid),ROTL(None,None)"
            AppendLogArr("Stiffnesses and Rotational Limits for Ball Joint is NOT specified for Comp. ID : " & element(i).pEtype.ComId & ". Hence Stiffnesses and Limits are transferred as Rigid and None respectively.")
        End If
        ' If the element weight is not positive, Weight keeps its earlier value, which is zero on
        ' a new object.
        If element(i).pEtype.Weight > 0.0 Then Weight = Decode_Weight(element(i).pEtype.Weight)
        WriteStr = ",JB,CWGT=" & Weight & "," & Dstr
    End Sub

    Public Sub Write(ByVal WNode As Integer)
        ' The + is evaluated before the &, so a WNode of 4 writes "T5".
        KPfile.Write("T" & WNode + 1 & DType & Dstr)
    End Sub
End Class
