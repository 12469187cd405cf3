''' <summary>
''' A neutral file translated into a model batch file and its log, through the steps Run takes
''' after the licence check.
''' </summary>
Public Class TranslateTests
    <Fact>
    Public Sub AllComponentTypesAreTranslated()
        Start()
        Dim Mbf As String = Choose("all-components.n").Replace("\", "/")
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Assert.Equal({"HGRA,B31.3,SI,Z"}, Section(Mbf, "OPTIONS"))
        Dim Material As String() = Section(Mbf, "MATERIAL")
        Assert.Equal("1,7833,0.292,1,1,CS,A106-B,240,415", Material(0))
        Assert.Equal("1,21,203000,1.15E-05,138,240,0", Material(1))
        Assert.Equal(9, Material.Length)
        Assert.Equal({"1,168.3,7.11,0,0,0.001,0,,,", "2,60.3,3.91,0,0,0.001,0,,,", "3,114.3,6.02,0,0,0.001,0,,,", "4,88.9,5.49,0,0,0.001,0,,,", "5,33.4,3.38,0,0,0.001,0,,,"}, Section(Mbf, "PIPE"))
        Assert.Equal({"1,200,14.7,1", "2,80,7.84,1"}, Section(Mbf, "LOADS"))
        Dim Layout As String() = Section(Mbf, "LAYOUT")
        ' T76 is a quarter of the 4-way valve's 80 kg and the water in its four 150 mm legs of
        ' 77.92 mm bore (0.715 kg each).
        For Each Record As String In {"H,CHSG=1,HPRES=20", "F10,X0,Y0,Z0", "L10,KA", "T20,M1,P1,X1000,Y0,Z0,CL=1", "L20,CG,MU=0.3,STIFF=RIGID",
                                      "L25,CFLANGE=WN,WGT=12", "T28,JV,M1,P1,X400,Y0,Z0,CL=1,VWGT=120,AWGT=15", "L28,CFIXD(0,0,1)",
                                      "T35,KI,B229,M1,P1,X229,Y0,Z0,CL=1", "T55,RD,M1,P1,X0,Y229,Z0,CL=1,OD1=168.3,THK1=7.11,OD2=114.3,THK2=6.02",
                                      "L55,CLS(-5,5),AXIAL,STIFF=RIGID", "L60,CLS(0,NONE),DV(0,0,1),STIFF=RIGID", "T75,RD,M2,P3,X0,Y200,Z0,CL=2,OD1=114.3,THK1=6.02,OD2=88.9,THK2=5.49",
                                      "T95,JR,M2,P4,X0,Y200,Z0,CL=2,WGT=40", "T100,JE,M2,P4,X0,Y200,Z0,CL=2,ES(RIGID,RIGID,RIGID), WGT=25", "L100,CVS=1,HTYP=16,MLV=25",
                                      "L110,KA,CDIS(5,0,-2)", "F45,X2000,Y500,Z0", "L45,KT", "T46,M1,P2,X0,Y0,Z271,CL=1", "L47,KA", "L63,KA", "L64,KA",
                                      "T76,JR,M2,P4,X0,Y0,Z-150,CL=2,WGT=20.7152848525369", "L81,KA", "L82,KA", "F105,X2000,Y4000,Z0", "L105,KW", "L107,KA"}
            Assert.Contains(Record, Layout)
        Next
        Assert.Equal(2, Layout.Count(Function(R) R = "F65,X2000,Y2150,Z0"))
        Assert.Equal({"10,10000,10000,10000,5000,5000,5000"}, Section(Mbf, "ALLOWABLES"))
        Assert.Equal({"0.1,0.2,0.3"}, Section(Mbf, "SEISMIC"))
        Assert.Equal({"All Details from Plant Design Software is transfered Sucessfully to CAEPIPE."}, File.ReadAllLines(Path.ChangeExtension(Mbf, ".log")))
        ' A second Run in the same session, of a file without a SEISMIC line, writes none.
        Dim Second As String = Choose("tee-branch.n").Replace("\", "/")
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Assert.DoesNotContain("SEISMIC", File.ReadAllLines(Second))
    End Sub

    ''' <summary>
    ''' The other choice of every option of the Product tab, in English units, with supports
    ''' written as data types: Y vertical, supports without the database, operating condition,
    ''' flange as a rigid element, 3-way valve as pipes with a mass, node renumbering and a
    ''' diameter limit.
    ''' </summary>
    <Fact>
    Public Sub TheOtherOptionsAndTheDataTypesAreTranslated()
        Start()
        Dim Mbf As String = Choose("english-options.n").Replace("\", "/")
        Mainform.cmbVert.SelectedIndex = 0
        Mainform.RadioButton2.Checked = True
        Mainform.rdbRigid.Checked = True
        Mainform.RadioButton3.Checked = True
        Mainform.RadioButton5.Checked = True
        Mainform.chkNodenumbers.Checked = True
        Mainform.txtStart.Text = "100"
        Mainform.txtIncrement.Text = "5"
        Mainform.DiaLimit.Text = "0/2"
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Assert.Equal({"HGRA,B31.1"}, Section(Mbf, "OPTIONS"))
        Assert.Equal("1,70,29500000,6.07E-06,20000,35000,0", Section(Mbf, "MATERIAL")(1))
        Assert.Equal({"1,300,150,1"}, Section(Mbf, "LOADS"))
        Dim Layout As String() = Section(Mbf, "LAYOUT")
        Assert.Equal({"F100,X0,Y0,Z0", "L100,KA,CDIS(0.1,0,0)", "T105,M1,P1,X0,Y0,Z10,CL=1", "L105,CFIXD(1,1,1)",
                      "T110,JR,M1,P1,X0,Y0,Z0.8333,CL=1,WGT=25", "L110,CLS(1,2),DV(0,1,0),STIFF=RIGID",
                      "T115,JV,M1,P1,X0,Y0,Z2.5,CL=1,VWGT=200,AWGT=30",
                      "T120,RD,M1,P2,X0,Y0,Z0.8333,CL=1,OD1=6.626,THK1=0.2799,OD2=4.5,THK2=0.237", "L120,CKR=5000,DV(1,0,0)",
                      "T125,M1,P2,X0,Y0,Z10,CL=1", "L125,CLS(-2,2),DV(1,0,0),STIFF=RIGID",
                      "T130,M1,P2,X0,Y0,Z0.8333,CL=1", "L130,CCWGT=90", "L130,CVS=1,MLV=25",
                      "T135,M1,P2,X0,Y0,Z0.8333,CL=1", "L135,CVS=2,HTYP=16,MLV=25",
                      "T140,M1,P2,X0,Y0,Z7,CL=1", "L140,CFOR(100,0,-50),MOM(0,10,0)",
                      "T145,KI,B6,M1,P2,X0,Y0,Z0.5,CL=1", "T150,M1,P2,X0.5,Y0,Z0,CL=1", "L150,CUS(1,RIGID,1500),CLD=1",
                      "T155,M1,P2,X7.8333,Y0,Z0,CL=1", "L155,CG,MU=0.3,STIFF=RIGID,GGAP=0.5"}, Layout)
        Assert.Equal({"155,2000,2000,2000,1000,1000,1000"}, Section(Mbf, "ALLOWABLES"))
        Assert.Equal({"DataType WELD specified for Comp.ID : S11 is not available in CAEPIPE. Hence excluded from transfer.",
                      "Support Type is not specified for Comp. Id S12. Hence by default support type is transfered as 'Hanger'."},
                     File.ReadAllLines(Path.ChangeExtension(Mbf, ".log")))
    End Sub
End Class
