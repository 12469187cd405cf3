''' <summary>
''' The jobs that meet the licence server, whose stand-in refuses every request.
''' </summary>
Public Class LicenceTests
    Implements IClassFixture(Of LicenseServerFixture)
    ''' <summary>
    ''' The fixture is shared by every test of the class and its output only grows, so tests that
    ''' care about new requests take its length first and look only past that offset.
    ''' </summary>
    Private ReadOnly Server As LicenseServerFixture
    Private Const Refused As String = "No licence of SOFTWARE\PDS2KP is available on this licence server."

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Start runs before every test and each one gets
    ''' a fresh copy of the install folder with the form loaded, while the server process lives once
    ''' per class.
    ''' </summary>
    Public Sub New(ByVal Server As LicenseServerFixture)
        Me.Server = Server
        Start()
    End Sub

    ''' <summary>
    ''' Fills the four contact fields of the License tab that ActivateLicense, ShowDtl and SendMail
    ''' check and save.
    ''' </summary>
    Private Shared Sub Contact(ByVal Name As String, ByVal Company As String, ByVal Mail As String, ByVal Phone As String)
        Mainform.ClientName.Text = Name
        Mainform.Company.Text = Company
        Mainform.Email.Text = Mail
        Mainform.phone.Text = Phone
    End Sub

    <Fact>
    Public Sub RunStopsAtTheRefusal()
        ' Choose returns the path with "\", so it is turned back into "/" for File.Exists to see
        ' the real file.
        Dim Mbf As String = Choose("tee-branch.n").Replace("\", "/")
        ' The licence check comes first in btnTransfer_Click, so the refusal is the only dialog
        ' and no .mbf is written.
        Assert.Equal({Refused}, Dialogs(Sub() Mainform.btnTransfer_Click(Nothing, Nothing)))
        Assert.False(File.Exists(Mbf))
        Assert.Contains("request: 50,SOFTWARE\PDS2KP,1002", Server.Requests)
    End Sub

    <Fact>
    Public Sub ProductKeyChecksTheLicenceOnly()
        Dim Before As Integer = Server.Requests.Length
        ' The real program runs as its own process with the productkey argument; the wait ends
        ' once the request with code 50 arrives.
        Using Program As Process = RunProgram(Shipped, "productkey")
            Assert.Contains("request: 50,SOFTWARE\PDS2KP,1002", Server.RequestsSince(Before, "request: 50,"))
            ' The refusal is on the screen; nothing else is asked of the server.
            Threading.Thread.Sleep(1000)
            Assert.False(Program.HasExited)
            ' A second later the program is still running and has sent no request starting with
            ' "0,", so it has not gone on to release the licence.
            Assert.DoesNotContain("request: 0,", Server.Requests.Substring(Before))
            Program.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub TheLicenceTabShowsTheSavedDetailsAndTheRefusal()
        Contact("Ann", "Pipes Ltd", "ann@pipes.example", "555 0100")
        ' With an empty key and a master server other than localhost, ActivateLicense shows
        ' nothing.
        Mainform.AcKey.Text = ""
        masterserver = "xxx.xxx.xxx.xxx"
        Assert.Empty(Dialogs(Sub() Install.ActivateLicense()))
        ' The fields are blanked before the tab opens, so UserInfo.txt holding the details shows
        ' they were saved by ActivateLicense and read back by opening tab 2.
        Contact("", "", "", "")
        Mainform.Show()
        Assert.Equal({Refused}, Dialogs(Sub() Mainform.ChangeCtrl(2)))
        Assert.Equal({"Ann", "Pipes Ltd", "ann@pipes.example", "555 0100"}, {Mainform.ClientName.Text, Mainform.Company.Text, Mainform.Email.Text, Mainform.phone.Text})
        Assert.Equal({"Ann", "Pipes Ltd", "ann@pipes.example", "555 0100"}, File.ReadAllLines(Path.Combine(App, "UserInfo.txt")))
        ' Back on tab 0 and hidden, the shared Mainform is left as the next test expects it.
        Mainform.ChangeCtrl(0)
        Mainform.Hide()
    End Sub

    <Fact>
    Public Sub ActivationAndTheKeyRequestEndInTheRefusal()
        Contact("Ann", "Pipes Ltd", "ann@pipes.example", "555 0100")
        Mainform.AcKey.Text = "40AB2"
        ' Every message from the activation path starts with a space, unlike the refusal from Run.
        Assert.Equal({" The activation key for SOFTWARE\PDS2KP is not valid on this licence server."}, Dialogs(Sub() Install.ActivateLicense()))
        Assert.Contains("request: 40,SOFTWARE\PDS2KP,40AB2", Server.Requests)
        Mainform.AcKey.Text = ""
        ' An empty key with localhost as master server asks for a key instead, as request code 60.
        masterserver = "localhost"
        Assert.Equal({" " & Refused}, Dialogs(Sub() Install.ActivateLicense()))
        Assert.Contains("request: 60,SOFTWARE\PDS2KP", Server.Requests)
        Assert.Equal({" " & Refused}, Dialogs(Sub() Install.ShowDtl()))
        Assert.Equal({" " & Refused}, Dialogs(Sub() Install.SendMail()))
        Assert.False(File.Exists(Path.Combine(App, "PDS2KP.txt")))
    End Sub

    <Fact>
    Public Sub TheFirstBlankContactFieldIsReported()
        ' The last row leaves every field blank and still gets only the Client Name message, so
        ' the fields are checked in the order name, company, email, phone.
        For Each Blank As String() In {({"", "C", "E", "P", "Client Name cannot be blank"}), ({"N", "", "E", "P", "Company Name cannot be blank"}),
                                       ({"N", "C", "", "P", "Email cannot be blank"}), ({"N", "C", "E", "", "Phone number cannot be blank"}),
                                       ({"", "", "", "", "Client Name cannot be blank"})}
            Contact(Blank(0), Blank(1), Blank(2), Blank(3))
            Dim Before As Integer = Server.Requests.Length
            Assert.Equal({Blank(4)}, Dialogs(Sub() Install.ShowDtl()))
            Assert.Equal({Blank(4)}, Dialogs(Sub() Install.SendMail()))
            ' An unchanged length proves the blank check stops both jobs before any request
            ' reaches the server.
            Assert.Equal(Before, Server.Requests.Length)
        Next
    End Sub

    <Fact>
    Public Sub RepliesAreDecoded()
        Assert.Equal(41, Install.Decode("40AB2"))
        Assert.True(License.DecodeRetVal("4A2"))
        Assert.False(License.DecodeRetVal("40AB2"))
        Assert.False(License.DecodeRetVal("Error, refused"))
        Assert.False(License.DecodeRetVal(""))
    End Sub

    <Fact>
    Public Sub TheActivateButtonFollowsTheKeyAndTheMasterServer()
        masterserver = "localhost"
        Mainform.AcKey.Text = ""
        Mainform.Akey_changed()
        ' The key box was just emptied and the master server is localhost, so the button offers to
        ' get a key.
        Assert.Equal({"Get Activation Key", "True"}, {Mainform.ActivateLic.Text, Mainform.ActivateLic.Enabled.ToString})
        masterserver = "XXX.xxx.xxx.xxx"
        Mainform.Akey_changed()
        Assert.Equal({"Activate Now", "False"}, {Mainform.ActivateLic.Text, Mainform.ActivateLic.Enabled.ToString})
        ' Akey_changed is not called here, so the button follows the key text as it changes.
        Mainform.AcKey.Text = "K"
        Assert.Equal({"Activate Now", "True"}, {Mainform.ActivateLic.Text, Mainform.ActivateLic.Enabled.ToString})
        ' The buttons are seen only on the License tab of the shown window.
        Mainform.Show()
        ' Dialogs is needed because opening the License tab shows the refusal.
        Dialogs(Sub() Mainform.ChangeCtrl(2))
        ' More toggles the button text and the visibility of both buttons, so two calls bring back
        ' the first state.
        Install.More()
        Assert.Equal({"&Less <<", "True", "True"}, {Mainform.MoreBtn.Text, Mainform.ShowDtlBtn.Visible.ToString, Mainform.SendMailBtn.Visible.ToString})
        Install.More()
        Assert.Equal({"&More >>", "False", "False"}, {Mainform.MoreBtn.Text, Mainform.ShowDtlBtn.Visible.ToString, Mainform.SendMailBtn.Visible.ToString})
        Mainform.ChangeCtrl(0)
        Mainform.Hide()
    End Sub

    <Fact>
    Public Sub ClosingTheWindowReleasesTheLicence()
        ' A separate window is closed so that the shared Mainform stays open for the other tests;
        ' btnExit_Click is not public, hence reflection.
        Dim Window As New _MainForm
        Window.Show()
        Dim Before As Integer = Server.Requests.Length
        GetType(_MainForm).GetMethod("btnExit_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window, {Nothing, Nothing})
        Assert.Contains("request: 0,SOFTWARE\PDS2KP", Server.RequestsSince(Before, "request: 0,"))
    End Sub
End Class
