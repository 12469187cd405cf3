Imports System.Net.Sockets
Imports System.IO
''' <summary>
''' The program's own client of the licence server: one request line over TCP, one reply line.
''' Every failure comes back as text starting "Error, ", which is what the callers test for.
''' </summary>
Public Class _License
    Public Const Port As Integer = 5150
    Private Const TimeOut As Integer = 5000

    Public Function StartClient(ByVal Server As String, ByVal Msg As String, ByVal Master As Boolean) As String
        Dim Which As String = If(Master, "master licence server", "licence server")
        If Server Is Nothing OrElse Server.Trim = "" Then Return "Error, No " & Which & " is set."
        Try
            Using Client As New TcpClient
                If Not Client.ConnectAsync(Server.Trim, Port).Wait(TimeOut) Then Return "Error, The " & Which & " " & Server & " does not answer."
                Client.ReceiveTimeout = TimeOut
                Client.SendTimeout = TimeOut
                Dim Stream As NetworkStream = Client.GetStream()
                Dim Writer As New StreamWriter(Stream)
                Writer.WriteLine(Msg)
                Writer.Flush()
                Dim Reply As String = New StreamReader(Stream).ReadLine()
                If Reply Is Nothing Then Return "Error, The " & Which & " " & Server & " closed the connection."
                Return Reply
            End Using
        Catch ex As Exception
            Return "Error, Cannot reach the " & Which & " " & Server & ". " & If(ex.InnerException, ex).Message
        End Try
    End Function

    Public Function CheckLicense(ByVal Product As String, ByVal PCode As Long) As String
        Return StartClient(LicenseServer, CHECK_LICENSE & "," & Product & "," & PCode, False)
    End Function

    Public Function ReleaseLicense(ByVal Product As String) As String
        Return StartClient(LicenseServer, RELEASE_LICENSE & "," & Product, False)
    End Function

    ''' <summary>
    ''' True only when the reply decodes as _Install.Decode reads it to CHECK_LICENSE + 1.
    ''' </summary>
    Public Function DecodeRetVal(ByVal Reply As String) As Boolean
        Try
            Return Install.Decode(Reply) = CHECK_LICENSE + 1
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
