''' <summary>
''' Parses a support string such as "S(X:Z)" into X, Y and Z flags for one node. The flags are used
''' to build the ",FIXD(x,y,z)" text kept in WriteStr.
''' </summary>
Public Class _ST_Restraint
    Public NodeNum As Integer
    Dim X, Y, Z As Byte
    Public DType As String
    Public WriteStr As String
    Public DFlag As Boolean

    Public Sub assign(ByVal DTNode As Integer, ByVal SuppType As String)
        Dim RestStr() As String
        Dim SplitStr() As String
        Dim i As Byte

        NodeNum = DTNode
        ' Example: "S(X:Z)" splits into "S" and "X:Z", which gives ",FIXD(1,0,1)". Without a
        ' parenthesis every flag stays 0.
        SplitStr = SuppType.TrimEnd(")").Split("(")

        If SplitStr.GetUpperBound(0) > 0 Then
            RestStr = SplitStr(1).Split(":")
            For i = 0 To RestStr.GetUpperBound(0)
                Select Case RestStr(i)
                    Case "X"
                        X = 1
                    Case "Y"
                        Y = 1
                    Case "Z"
                        Z = 1
                End Select
            Next
        End If

        WriteStr = ",FIXD(" & X & "," & Y & "," & Z & ")"

    End Sub
    
End Class
