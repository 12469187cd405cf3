''' <summary>
''' PCF files translated in a PCF edition, through PCF2PDN.exe's stand-in.
''' </summary>
Public Class PcfTests
    ''' <summary>
    ''' A PCF edition in a folder with a space in its path.
    ''' </summary>
    Private Shared Function PcfInstall() As String
        Return Spaced(Edition("PCF2PDN.exe", "PCF2PDN.exe", "Manuals/PCF.pdf"))
    End Function

    ''' <summary>
    ''' Selects the PCF files as Browse does (several in the list, the last one as text) and
    ''' names the .mbf; returns its path.
    ''' </summary>
    Private Shared Function ChoosePcf(ByVal ParamArray Files As String()) As String
        Mainform.cmbPCFFpath.Items.Clear()
        For Each Pcf As String In Files
            File.Copy(Path.Combine(Data, Pcf), Path.Combine(App, Pcf), True)
            If Files.Length > 1 Then Mainform.cmbPCFFpath.Items.Add(Path.Combine(App, Pcf))
        Next
        Mainform.cmbPCFFpath.Text = Path.Combine(App, Files.Last)
        Dim Mbf As String = Path.Combine(App, "lines.mbf")
        Mainform.txtKPNeuFile.Text = Mbf.Replace("/", "\")
        Return Mbf
    End Function

    <Fact>
    Public Sub TwoPcfFilesAreTranslatedIntoOneModel()
        Start(PcfInstall())
        Assert.Equal("PCF2CAEPIPE", PrName)
        Assert.True(ConvertPCFtoNF)
        Dim Mbf As String = ChoosePcf("line-a.pcf", "line-b.pcf")
        Mainform.txtSpGravity.Text = "1.2"
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Assert.Equal({"1,21.11,0,1.2"}, Section(Mbf, "LOADS"))
        Dim Layout As String() = Section(Mbf, "LAYOUT")
        For Each Record As String In {"F10,X0,Y0,Z0", "L10,KA", "L20,CG,MU=0.3,STIFF=RIGID", "L30,CFLANGE=WN,WGT=12",
                                      "T40,JV,M1,P1,X400,Y0,Z0,CL=1,VWGT=85", "T60,KI,B229,M1,P1,X229,Y0,Z0,CL=1",
                                      "T70,M1,P1,X0,Y771,Z0,CL=1", "L70,CLS(0,NONE),DV(0,0,1),STIFF=RIGID",
                                      "F100,X1729,Y1271,Z0", "L100,KT", "T110,M1,P2,X1000,Y0,Z0,CL=1", "L110,KA", "L120,KA"}
            Assert.Contains(Record, Layout)
        Next
        Assert.Equal(11, Layout.Count(Function(R) R.StartsWith("T")))
        Assert.False(File.Exists(Path.Combine(App, "lines.tmp")))
    End Sub

    <Fact>
    Public Sub RunStopsWithoutPcfOrComponentsOrSpecificGravity()
        Start(PcfInstall())
        Dim Mbf As String = ChoosePcf("empty.pcf")
        Mainform.txtSpGravity.Text = "1.0"
        Assert.Empty(Dialogs(Sub() Assert.False(Transfer())))
        Assert.Equal(0, New FileInfo(Path.Combine(App, "lines.n")).Length)
        Assert.False(File.Exists(Mbf))
        For Each Gravity As String() In {({"", "Enter the Specific gravity value and proceed."}), ({"x", "Specific Gravity should be a Numeric value."}),
                                         ({"-1", "Specific gravity value should be >= 0.0 "})}
            Mainform.txtSpGravity.Text = Gravity(0)
            Assert.Equal({Gravity(1)}, Dialogs(Sub() Assert.False(Transfer())))
        Next
        Mainform.cmbPCFFpath.Text = ""
        ' Run then offers Browse, whose file dialog the closer shuts too.
        Assert.Equal("Select PCF File(s) and Proceed...", Dialogs(Sub() Assert.False(Transfer())).First())
    End Sub
End Class
