Public Class _Nodes
    Public Index As Integer
    Public x As Double
    Public y As Double
    Public z As Double
    Public NodeType As Byte     '0=SupportLocation; 8=LineNode; 4=Restrain; 3=additionnal Nodes; 9=FEA miss node;

    Public ResFlag As Integer   'Used to identify Trapeze NODE(2),Hanger Node(4),RestNode(Correlated with resList.Index).
    Public ElemInx As Integer   'Used to record relate elem.

    ''' <summary>
    ''' Field 1 is the index, fields 2 to 4 the coordinates and field 5 the node type.
    ''' </summary>
    Public Sub read(ByVal lineInfo As String)
        Dim d() As String

        d = lineInfo.Split(","c)
        Me.Index = General.Decode_Integer(d(1))
        ' Unless Z is vertical, field 2 is stored as z, and fields 3 and 4 shift to x and y.
        If VerticalAxis = "Z" Then
            Me.x = General.Decode_Double(d(2))
            Me.y = General.Decode_Double(d(3))
            Me.z = General.Decode_Double(d(4))

        Else
            Me.x = General.Decode_Double(d(3))
            Me.y = General.Decode_Double(d(4))
            Me.z = General.Decode_Double(d(2))
        End If
        Me.NodeType = General.Decode_Byte(d(5))
    End Sub

End Class
