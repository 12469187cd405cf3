Option Explicit On

Public Class _ST_Rod_Hanger
    Public NodeNum As Integer
    Private Numof_Hagrs As Byte = 1
    Public DType, WriteStr As String
    Public DFlag As Boolean

    ''' <summary>
    ''' SuppType must contain "(". Text after it is split on ":", and an optional second field sets
    ''' the hanger count. For example "TYPE(A:3)" gives ",RH=3".
    ''' </summary>
    Public Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim strArr() As String

        Dim SuppDetails As String()

        NodeNum = DTNode
        'Retriving Support Details from PD2 Nomenclature
        'Array contains the Support Type, RHoption and Total number of Rod Hangers 
        strArr = SuppType.TrimEnd(")").Split("(")
        SuppDetails = strArr(1).Split(":")

        ' With no second field, or an empty one, the count stays at the default of 1.
        If SuppDetails.GetUpperBound(0) > 0 Then
            If SuppDetails(1) <> "" Then
                Numof_Hagrs = Decode_Byte(SuppDetails(1))
            End If
        End If
        WriteStr = ",RH=" & Numof_Hagrs

    End Sub

End Class
