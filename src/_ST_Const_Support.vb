''' <summary>
''' Builds a ",CS=" fragment for a node from the count after the first ":" in text such as "X(A:3)",
''' which gives ",CS=3".
''' </summary>
Public Class _ST_Const_Support
    Public NodeNum As Integer
    Private Numof_Hagrs As Byte = 1
    Private Connected_Node As String
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim arr(), arr1() As String
        NodeNum = DTNode
        ' The text must contain "(" or arr(1) fails. With no ":" or an empty second field, the
        ' count stays at its default of 1.
        arr = SuppType.TrimEnd(")").Split("(")

        arr1 = arr(1).Split(":")
        If arr1.GetUpperBound(0) > 0 Then
            If arr1(1) <> "" Then
                Numof_Hagrs = Decode_Byte(arr1(1))
            End If
        End If


        WriteStr = ",CS=" & Numof_Hagrs
    End Sub
End Class
