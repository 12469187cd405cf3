' Stand-in for the licence server (the SSTLM server and the master server named in Info.txt),
' which cannot be had here. It listens on this machine at the port the program's client uses and
' answers every request line with a refusal that starts "Error, " and says why. It never grants a
' licence, never issues a key, and has no setting that would. Each request is printed.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module LicenseServer
    Private Const Port As Integer = 5150

    Sub Main()
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("Licence server stand-in: listening on 127.0.0.1:" & Port & "; every request is refused.")
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Dim Stream As NetworkStream = Client.GetStream()
                Dim Request As String = New StreamReader(Stream).ReadLine()
                Console.WriteLine("request: " & Request)
                Dim Writer As New StreamWriter(Stream)
                Writer.WriteLine("Error, " & Refusal(If(Request, "")))
                Writer.Flush()
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' Why the request (command, product, ...) is refused.
    ''' </summary>
    Private Function Refusal(ByVal Request As String) As String
        Dim Fields As String() = Request.Split(","c)
        Dim Product As String = If(Fields.Length > 1, Fields(1), "this product")
        Select Case Fields(0).Trim
            Case "0"
                Return "No licence of " & Product & " is held, so none is released."
            Case "40"
                Return "The activation key for " & Product & " is not valid on this licence server."
            Case "10000"
                Return "This master licence server issues no activation keys."
            Case Else
                Return "No licence of " & Product & " is available on this licence server."
        End Select
    End Function
End Module
