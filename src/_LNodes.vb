''' <summary>
''' One LNOD or MLNOD line: field 1 the node, field 2 the type, then its values. "AL" gives the
''' allowable forces and moments FX, FY, FZ, MX, MY, MZ; "MV" the anchor movement NX, NY, NZ.
''' NewNode follows the node when node numbers are rearranged.
''' </summary>
Public Class _LNodes
    Public Node As Integer
    Public NewNode As Integer
    Public Type As String
    Public NX, NY, NZ As Double
    Public FX, FY, FZ, MX, MY, MZ As Double

    Public Sub read(ByVal lineInfo As String)
        Dim d() As String = lineInfo.Split(","c)
        Node = Decode_Integer(d(1))
        NewNode = Node
        Type = d(2).Trim.ToUpper
        Select Case Type
            Case "AL"
                FX = Decode_Double(d(3))
                FY = Decode_Double(d(4))
                FZ = Decode_Double(d(5))
                MX = Decode_Double(d(6))
                MY = Decode_Double(d(7))
                MZ = Decode_Double(d(8))
            Case "MV"
                NX = Decode_Double(d(3))
                NY = Decode_Double(d(4))
                NZ = Decode_Double(d(5))
        End Select
    End Sub
End Class
