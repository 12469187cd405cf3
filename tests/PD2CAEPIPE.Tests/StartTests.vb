''' <summary>
''' The start, as main runs it, on the shipped install folder of the PDS edition.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartReadsTheInstallFolderAndFillsTheMainWindow()
        App = Shipped
        arguments = {""}
        ReadInfoTxt()
        ReadProductIni()
        Assert.True(InitProduct())
        Assert.Equal("PDS2CAEPIPE", PrName)
        Assert.Equal(PDS2KP, pcode)
        Assert.Equal("localhost", masterserver)
        Assert.Equal("Plant Design to CAEPIPE Translator", ProductDesc)
        Assert.Equal("(for PDS )", ProductVendor)
        Mainform._MainForm_Load(Nothing, Nothing)
        Assert.Equal("901", Mainform.MinAncNode.Text)
        Assert.Equal(App & "\Materials", DataBase.MaterialPath)
        Assert.Equal({"Select", "B31.1", "B31.3", "EN13480"}, Mainform.cmbcode.Items.Cast(Of String).ToArray())
        Assert.Equal("PDS2CAEPIPE 1.0", Mainform.PrdctVer.Text)
        Assert.Equal("Serial No: 00001", Mainform.SrNo.Text)
        ' The Help tab shows the help text of the resources, formatted: each item on its own line,
        ' also when the tab index 1 is selected again.
        Mainform.Show()
        For Each Pass As Integer In {1, 2}
            Mainform.ChangeCtrl(1)
            Assert.Equal("Options of the Product tab", Mainform.hlpbox.Lines(0))
            Assert.Contains("Neutral File - the plant design neutral file (.n) to translate; in a PCF edition one or several PCF files and their specific gravity.", Mainform.hlpbox.Lines)
            Assert.Contains("Output File Name - the model batch file (.mbf) to write; the log (.log) is written beside it.", Mainform.hlpbox.Lines)
            Mainform.ChangeCtrl(0)
        Next
        Mainform.Hide()
    End Sub

    <Fact>
    Public Sub AnEmptyInstallFolderNamesNoProduct()
        App = NewInstall(Copy:=False)
        arguments = {""}
        Dim Result As Boolean = True
        Dim Shown As List(Of String) = Dialogs(Sub() Result = InitProduct())
        Assert.False(Result)
        Assert.Equal({"Cannot determine the Product. Contact Program vendor for details"}, Shown)
    End Sub
End Class
