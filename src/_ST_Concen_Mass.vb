''' <summary>
''' Builds a ",CWGT=" fragment for a node from the element's DryWt.
''' </summary>
Public Class _ST_Concen_Mass
    Private Weight As Double
    Public NodeNum As Integer
    Public DType, WriteStr As String
    Public DFlag As Boolean
    Sub assign(ByVal i As Integer, ByVal DTNode As Integer)
        ' A DryWt of zero or less leaves Weight unchanged, which is 0 on a fresh instance, giving
        ' ",CWGT=0".
        If element(i).pEtype.DryWt > 0 Then Weight = element(i).pEtype.DryWt
        NodeNum = DTNode
        WriteStr = ",CWGT=" & Weight
    End Sub

End Class
