''' <summary>
''' The analysis editions, started with a command line, hand the .mbf to the analysis
''' program, whose stand-in writes the .mod and .res beside it.
''' </summary>
Public Class CommandLineTests
    Implements IClassFixture(Of LicenseServerFixture)
    Private ReadOnly Server As LicenseServerFixture

    Public Sub New(ByVal Server As LicenseServerFixture)
        Me.Server = Server
    End Sub

    Private Shared Function CheckStressEdition() As String
        Return Edition("Analysis.exe", "CheckStress.exe", "Setup/Functions/CsInstType.pmlfnc", "Setup/checkstress.pmlfrm")
    End Function

    ''' <summary>
    ''' Translates tee-branch.n behind the licence check as the command line does (no dialogs),
    ''' runs the launcher with KEEP_FILES at Keep, and returns the models the analysis wrote.
    ''' </summary>
    Private Shared Function Launch(ByVal Launcher As String, ByVal Keep As String) As List(Of String)
        Choose("tee-branch.n")
        SupressUI = True
        Assert.True(Transfer())
        KeepFiles = Keep
        Dim Written As New List(Of String)
        Using Watcher As New FileSystemWatcher(App, "*.mod")
            AddHandler Watcher.Created, Sub(Sender, E)
                                            SyncLock Written
                                                Written.Add(E.Name)
                                            End SyncLock
                                        End Sub
            Watcher.EnableRaisingEvents = True
            GetType(_MainForm).GetMethod(Launcher, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Mainform, Nothing)
            Threading.Thread.Sleep(1000)
        End Using
        Mainform.Hide()
        SupressUI = False
        KeepFiles = ""
        Return Written
    End Function

    Private Shared Function Left() As String()
        Return {"tee-branch.n", "tee-branch.mbf", "tee-branch.mod", "tee-branch.res"}.Where(Function(F) File.Exists(Path.Combine(App, F))).ToArray()
    End Function

    <Fact>
    Public Sub CheckStressAnalysesTheModelAndCleansUp()
        Start(CheckStressEdition(), {"x"})
        Assert.Equal("checkSTRESS PDMS", PrName)
        Assert.True(IscheckSTRESS_HOTclash())
        Assert.Equal({"tee-branch.mod"}, Launch("CheckStress", ""))
        Assert.Equal({"tee-branch.mbf"}, Left())
        Assert.Equal({"tee-branch.mod"}, Launch("CheckStress", "YES"))
        Assert.Equal({"tee-branch.mbf", "tee-branch.mod", "tee-branch.res"}, Left())
        Assert.Equal(File.ReadAllText(Path.Combine(App, "tee-branch.mbf")), File.ReadAllText(Path.Combine(App, "tee-branch.mod")))
    End Sub

    <Fact>
    Public Sub Caepipe3DKeepsTheNeutralFile()
        Start(Edition("Analysis.exe", "CAEPIPE3D.exe", "Setup/Functions/CsInstType.pmlfnc", "Setup/CAEPIPE3D.pmlfrm"), {"a.n", "1", "2", "10", "10", "True", "True", "True", "0/0", "AVEVA"})
        Assert.Equal("CAEPIPE 3D+ PDMS", PrName)
        Assert.Equal({"tee-branch.mod"}, Launch("CAEPIPE3D", ""))
        Assert.Equal({"tee-branch.n", "tee-branch.mbf"}, Left())
        Assert.Equal({"tee-branch.mod"}, Launch("CAEPIPE3D", "yes"))
        Assert.Equal({"tee-branch.n", "tee-branch.mbf", "tee-branch.mod", "tee-branch.res"}, Left())
    End Sub

    ''' <summary>
    ''' The install folder, and so the .mbf, has a space in its path.
    ''' </summary>
    <Fact>
    Public Sub HotClashAlwaysCleansUp()
        Start(Spaced(Edition("Analysis.exe", "HotClash.exe", "Setup/HotClash.pmlfrm", "Setup/Functions/HCInstType.pmlfnc")), {"x"})
        Assert.Equal(HOTCLASHPDMS, pcode)
        Assert.Equal({"tee-branch.mod"}, Launch("HotClash", "yes"))
        Assert.Equal({"tee-branch.mbf"}, Left())
    End Sub

    ''' <summary>
    ''' main, run as a user runs it: with the command line it reaches the licence check of its
    ''' edition (and its refusal); without one it stops before.
    ''' </summary>
    <Fact>
    Public Sub TheCommandLineReachesTheLicenceCheck()
        Dim Folder As String = CheckStressEdition()
        File.Copy(Path.Combine(Data, "tee-branch.n"), Path.Combine(Folder, "tee-branch.n"))
        For Each Item As String In {"PD2CAEPIPE.exe", "System.Resources.Extensions.dll", "System.Memory.dll", "System.Buffers.dll", "System.Runtime.CompilerServices.Unsafe.dll", "System.Numerics.Vectors.dll"}
            File.Copy(Path.Combine(Shipped, Item), Path.Combine(Folder, Item))
        Next
        For Each Arguments As String In {"", Path.Combine(Folder, "tee-branch.n").Replace("/", "\") & " 2 1 10 10 True True True 0/0"}
            Dim Before As Integer = Server.Requests.Length
            Using Program As Process = RunProgram(Folder, Arguments)
                Dim Seen As String = Server.RequestsSince(Before, Seconds:=8)
                Assert.False(Program.HasExited)
                Program.Kill()
                If Arguments = "" Then
                    Assert.Equal("", Seen)
                Else
                    Assert.Contains("request: 50,SOFTWARE\CHECKSTRESSPDMS,3001", Seen)
                End If
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PdsAsTheFirstWordChoosesCaepipe3DForPds()
        Start(NewInstall(), {"PDS"})
        Assert.Equal("CAEPIPE 3D+ PDS", PrName)
        Assert.True(IsCaepipe3DPDS())
        Assert.False(IscheckSTRESS_HOTclash() Or IsCaepipe3D())
        Assert.Equal("1", Mainform.txtSpGravity.Text)
    End Sub
End Class
