<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the shipped install folder, a fresh copy of it, and the closing of modal
''' dialogs, which a WinForms Timer started before the call does from inside their message loop.
''' </summary>
Friend Module Helpers
    ''' <summary>
    ''' The build copies the install folder beside the exe, and the exe beside the tests.
    ''' </summary>
    Friend ReadOnly Shipped As String = Path.GetDirectoryName(GetType(_MainForm).Assembly.Location)

    ''' <summary>
    ''' A new folder holding a copy of the shipped install folder (or an empty one).
    ''' </summary>
    Friend Function NewInstall(Optional ByVal Copy As Boolean = True) As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "pd2caepipe-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        If Copy Then
            For Each Item As String In {"product.ini", "Info.txt", "Config.ini", "Codedb.mdb", "SupportType.mdb", "splash.jpg", "logo.jpg", "setup", "Materials", "manuals"}
                Dim Source As String = Path.Combine(Shipped, Item)
                If File.Exists(Source) Then File.Copy(Source, Path.Combine(Folder, Item))
                If Directory.Exists(Source) Then My.Computer.FileSystem.CopyDirectory(Source, Path.Combine(Folder, Item))
            Next
        End If
        Return Folder
    End Function

    ''' <summary>
    ''' Starts the program as a user does, from the install folder Folder, with the licence server
    ''' set to this machine.
    ''' </summary>
    Friend Function RunProgram(ByVal Folder As String, ByVal Arguments As String) As Process
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Folder, "PD2CAEPIPE.exe") & """ " & Arguments) With {.UseShellExecute = False}
        Info.EnvironmentVariables("SSTLM") = "localhost"
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' A copy of the shipped install folder laid out as another edition: without the PDS markers,
    ''' with the edition's marker files and a built stand-in program under the name the code runs.
    ''' </summary>
    Friend Function Edition(ByVal StandIn As String, ByVal Program As String, ByVal ParamArray Markers As String()) As String
        Dim Folder As String = NewInstall()
        Directory.Delete(Path.Combine(Folder, "setup"), True)
        For Each Marker As String In Markers
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, Marker)))
            File.WriteAllText(Path.Combine(Folder, Marker), "")
        Next
        File.Copy(Path.Combine(Shipped, StandIn), Path.Combine(Folder, Program))
        Return Folder
    End Function

    ''' <summary>
    ''' The folder moved to a path with a space in it.
    ''' </summary>
    Friend Function Spaced(ByVal Folder As String) As String
        Directory.Move(Folder, Folder & " x")
        Return Folder & " x"
    End Function

    ''' <summary>
    ''' Runs Action and returns the text of each modal dialog it opened, closing each one.
    ''' </summary>
    Friend Function Dialogs(ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If Dialog.Modal Then
                                            Texts.Add(DialogText(Dialog))
                                            Dialog.Close()
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            Closer.Stop()
            Closer.Dispose()
        End Try
        Return Texts
    End Function

    ''' <summary>
    ''' A message box keeps its text in a field; an input box shows it in its controls.
    ''' </summary>
    Private Function DialogText(ByVal Dialog As Form) As String
        Dim Field As Reflection.FieldInfo = Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If Field IsNot Nothing Then Return CStr(Field.GetValue(Dialog))
        Return String.Join(" ", Dialog.Controls.Cast(Of Control).Select(Function(C) C.Text))
    End Function
End Module

''' <summary>
''' The translation as Run (btnTransfer_Click) joins it behind the licence check.
''' </summary>
Friend Module Translation
    Friend ReadOnly Data As String = Path.Combine(Path.GetDirectoryName(GetType(Translation).Assembly.Location), "data")

    ''' <summary>
    ''' Starts the edition of the install folder Folder (a new copy of the shipped one by default)
    ''' as main does, with the form loaded.
    ''' </summary>
    Friend Sub Start(Optional ByVal Folder As String = Nothing, Optional ByVal Args As String() = Nothing)
        App = If(Folder, NewInstall())
        arguments = If(Args, {""})
        LicenseServer = "localhost"
        ReadInfoTxt()
        ReadProductIni()
        Assert.True(InitProduct())
        ConvertPCFtoNF = PCFSuite()
        Mainform._MainForm_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies a data file into the install folder, points the Product tab at it and at a .mbf
    ''' beside it, and returns the .mbf's path.
    ''' </summary>
    Friend Function Choose(ByVal Neutral As String) As String
        Dim Copy As String = Path.Combine(App, Neutral)
        File.Copy(Path.Combine(Data, Neutral), Copy, True)
        ' The code takes Windows paths apart at "\"; MONO_IOMAP lets them work here.
        Mainform.txtPDNeuFile.Text = Copy.Replace("/", "\")
        Mainform.txtKPNeuFile.Text = Path.ChangeExtension(Copy, ".mbf").Replace("/", "\")
        Return Mainform.txtKPNeuFile.Text
    End Function

    ''' <summary>
    ''' The steps of btnTransfer_Click after the licence check; False at the first that fails.
    ''' </summary>
    Friend Function Transfer() As Boolean
        Initialise()
        For Each StepName As String In {"ValidateInput", "PCF2NFileConv", "ReadNeutralFile", "Process", "WritembfFile"}
            If StepName = "PCF2NFileConv" And Not ConvertPCFtoNF Then Continue For
            If Not CBool(GetType(_MainForm).GetMethod(StepName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Mainform, Nothing)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The lines of the section Name of a .mbf (up to the next header).
    ''' </summary>
    Friend Function Section(ByVal Mbf As String, ByVal Name As String) As String()
        Dim Headers As String() = {"OPTIONS", "MATERIAL", "PIPE", "LOADS", "LAYOUT", "ALLOWABLES", "SEISMIC"}
        Return File.ReadAllLines(Mbf).SkipWhile(Function(L) L <> Name).Skip(1).TakeWhile(Function(L) Not Headers.Contains(L)).ToArray()
    End Function
End Module

''' <summary>
''' Runs the licence server's stand-in (stubs/LicenseServer) for the tests of a class, and lets
''' them read the requests it saw.
''' </summary>
Public Class LicenseServerFixture
    Implements IDisposable
    Private ReadOnly Server As Process
    Private ReadOnly Seen As New Text.StringBuilder

    Public Sub New()
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(Shipped, "LicenseServer.exe") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Server = Process.Start(Info)
        AddHandler Server.OutputDataReceived, Sub(Sender, E)
                                                  SyncLock Seen
                                                      Seen.AppendLine(E.Data)
                                                  End SyncLock
                                              End Sub
        Server.BeginOutputReadLine()
        RequestsSince(0, "listening")
    End Sub

    ''' <summary>
    ''' The requests seen since the text was Before long, once they hold Wanted (or any request),
    ''' or when Seconds have passed.
    ''' </summary>
    Public Function RequestsSince(ByVal Before As Integer, Optional ByVal Wanted As String = "request: ", Optional ByVal Seconds As Integer = 20) As String
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Requests.Substring(Before).Contains(Wanted) Or Now > Deadline
            Threading.Thread.Sleep(100)
        Loop
        Return Requests.Substring(Before)
    End Function

    Public ReadOnly Property Requests As String
        Get
            SyncLock Seen
                Return Seen.ToString
            End SyncLock
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
    End Sub
End Class
