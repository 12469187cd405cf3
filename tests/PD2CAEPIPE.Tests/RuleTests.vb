''' <summary>
''' The rules the translation rests on: input checks, units, code choice, reuse of sections
''' and loads, the diameter limit, loose ends, and the readers' errors.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Single throws unless exactly one dialog was shown, so each case must fail with one message
    ''' and no more.
    ''' </summary>
    Private Shared Function Validate() As String
        Dim Shown As List(Of String) = Dialogs(Sub() Assert.False(Mainform.ValidateInput()))
        Return Shown.Single()
    End Function

    <Fact>
    Public Sub ValidateInputReportsTheFirstBadField()
        ' Each field is broken in turn while the ones before it are valid, so the expected
        ' messages show the order of the checks.
        Start()
        Dim Mbf As String = Choose("tee-branch.n")
        Dim Neutral As String = Mainform.txtPDNeuFile.Text
        Mainform.txtKPNeuFile.Text = ""
        Assert.Equal("Enter CAEPIPE Model Batch File and Proceed...", Validate())
        Mainform.txtKPNeuFile.Text = Mbf
        Mainform.txtPDNeuFile.Text = Neutral & "x"
        Assert.Equal("Plant Design Neutral File does not exist.", Validate())
        Mainform.txtPDNeuFile.Text = Neutral
        ' A folder that does not exist and a bare file name both count as a missing batch file,
        ' not only a missing file.
        Mainform.txtKPNeuFile.Text = App.Replace("/", "\") & "\none\a.mbf"
        Assert.Equal("CAEPIPE Model Batch File does not exist.", Validate())
        Mainform.txtKPNeuFile.Text = "a.mbf"
        Assert.Equal("CAEPIPE Model Batch File does not exist.", Validate())
        ' A name without the extension passes; the assert below shows ValidateInput wrote ".mbf"
        ' back into the box before it failed on MinAncNode.
        Mainform.txtKPNeuFile.Text = Mbf.Replace(".mbf", "")
        Mainform.MinAncNode.Text = "x"
        Assert.Equal("Invalid Entry. Min. Anchor Node number should be a Numeric value.", Validate())
        Assert.Equal(Mbf, Mainform.txtKPNeuFile.Text)
        Mainform.MinAncNode.Text = "901"
        ' The limit needs "mm/in" form: empty, a single number and a non-numeric part are each
        ' rejected with their own message.
        For Each Limit As String() In {({"", "Invalid Entry. Diameter limit for processing elements cannot be null"}),
                                       ({"50", "Invalid Entry. Diameter values should be in 'mm/in' format."}),
                                       ({"50/x", "Invalid Entry. Diameter values for processing elements should be a numeric value"})}
            Mainform.DiaLimit.Text = Limit(0)
            Assert.Equal(Limit(1), Validate())
        Next
        ' "0/0" passes the limit check, and ticking chkNodenumbers makes the start and increment
        ' fields checked too.
        Mainform.DiaLimit.Text = "0/0"
        Mainform.chkNodenumbers.Checked = True
        ' 100000 is rejected for both start and increment, against the limit of 99999 in the
        ' messages.
        For Each Numbers As String() In {({"x", "10", "Invalid Entry. Starting Node number should be a Numeric value."}),
                                         ({"10", "x", "Invalid Entry. Node Increment should be a Numeric value."}),
                                         ({"100000", "10", "Invalid Entry. Staring Node number should be < 99999."}),
                                         ({"10", "100000", "Invalid Entry. Node Increment should be < 99999."})}
            Mainform.txtStart.Text = Numbers(0)
            Mainform.txtIncrement.Text = Numbers(1)
            Assert.Equal(Numbers(2), Validate())
        Next
    End Sub

    <Fact>
    Public Sub AssignUnitsConvertsToTheLoadUnits()
        ' Initialise comes before each case so that no factor is left over from the previous one.
        Initialise()
        LoadUnitIdent = MLOAD : PropUnitIdent = PROP : NodeUnitIdent = NODE : WeightUnits = "LB"
        AssignUnits()
        ' Loads in MLOAD with English properties, nodes and LB weights give factors of 25.4 and
        ' 0.4535924; DefaultTemp 21.11 here pairs with 70 in the next case, as -273.3 does with
        ' -460.
        Assert.Equal({0.98, 25.4, 0.4535924, 25.4, 21.11, -273.3}, {PressureFact, PropFact, WeightFact, NodeFact, DefaultTemp, NegativeTemp})
        Initialise()
        LoadUnitIdent = LOAD : PropUnitIdent = MPROP : NodeUnitIdent = MNODE : WeightUnits = "KG"
        AssignUnits()
        Assert.Equal({1.0, 1 / 25.4, 2.204623, 1 / 304.8, 70, -460.0}, {PressureFact, PropFact, WeightFact, NodeFact, DefaultTemp, NegativeTemp})
        Initialise()
        LoadUnitIdent = LOAD : PropUnitIdent = PROP : NodeUnitIdent = NODE : WeightUnits = "LB"
        AssignUnits()
        ' Even when every identifier is the English one, NodeFact is 1/12 and not 1.
        Assert.Equal({1.0, 1.0, 1 / 12}, {PropFact, WeightFact, NodeFact})
    End Sub

    <Fact>
    Public Sub ThePipingCodeComesFromTheFileOrFromModify()
        Start()
        ' The code is the third field of pipingCodeArr and is matched without regard to case:
        ' "b31.3" gives "B31.3".
        pipingCodeArr = {"CODE", "1", "b31.3", "2004"}
        Assert.True(Mainform.SelectPipingCode())
        Assert.Equal("B31.3", DefaultCode)
        pipingCodeArr = {"CODE", "1", "B31.9", "2004"}
        Assert.Equal({"Piping Code 'B31.9(2004)' is not available. Select Piping Code and Proceed."},
                     Dialogs(Sub() Assert.False(Mainform.SelectPipingCode())))
        ' After an unknown code the combo box is enabled so a code can be picked; the message
        ' names the year only when the array holds one.
        Assert.True(Mainform.cmbcode.Enabled)
        pipingCodeArr = {"CODE", "1", "B31.9"}
        Assert.Equal({"Piping Code 'B31.9' is not available. Select Piping Code and Proceed."},
                     Dialogs(Sub() Assert.False(Mainform.SelectPipingCode())))
        ' With ModifiedCode set, the choice comes from the combo box, and index 0 ("Select") is
        ' not a code.
        ModifiedCode = True
        Assert.Equal({"Select Piping Code and Proceed."}, Dialogs(Sub() Assert.False(Mainform.SelectPipingCode())))
        Mainform.cmbcode.SelectedIndex = 3
        Assert.True(Mainform.SelectPipingCode())
        Assert.Equal("EN13480", DefaultCode)
    End Sub

    <Fact>
    Public Sub EqualSectionsAndLoadsAreWrittenOnce()
        Start()
        Initialise()
        BoreUnits = "MM"
        PropUnitIdent = MPROP
        LoadUnitIdent = MLOAD
        AssignUnits()
        ' GetSectionName looks sizes up in the database, so it must be open, and it is closed even
        ' when an assert fails.
        DataBase.Open()
        Try
            Assert.Equal(1, KPProcess.GetSectionName(150, 0, 0, 0, 0))
            ' Giving the outside diameter and thickness instead of the nominal size finds the same
            ' section 1; nonzero last two arguments make a new section 2, and size 65 returns -1.
            Assert.Equal(1, KPProcess.GetSectionName(0, 168.3, 7.11, 0, 0))
            Assert.Equal(2, KPProcess.GetSectionName(150, 0, 0, 50, 0.1))
            Assert.Equal(-1, KPProcess.GetSectionName(65, 0, 0, 0, 0))
        Finally
            DataBase.Close()
        End Try
        ' Operating condition: a design temperature below NegativeTemp does not keep a load
        ' with the same operating values from being shared.
        DesignCond = False
        ' Loads is used from index 1, so ReDim(2) holds two loads.
        ReDim Loads(2)
        Loads(1) = New _Loads With {.T1 = 100, .P1 = 10, .T3 = -500, .P3 = 12}
        Loads(2) = New _Loads With {.T1 = 100, .P1 = 10, .T3 = -500, .P3 = 12}
        Assert.Equal(1, KPProcess.GetLoadName(1))
        Assert.Equal(1, KPProcess.GetLoadName(2))
        ' Once load 2 differs it gets a number of its own and TotalLoads becomes 2; its zero
        ' operating temperature is written as DefaultTemp.
        Loads(2).T1 = 0
        Assert.Equal(2, KPProcess.GetLoadName(2))
        Assert.Equal(2, TotalLoads)
        Assert.Equal(DefaultTemp, KPLoads(2).T1)
        ' An operating temperature below NegativeTemp is written as DefaultTemp, and a load with
        ' the same values shares it.
        ReDim Preserve Loads(4)
        Loads(3) = New _Loads With {.T1 = -500, .P1 = 20, .T3 = 100, .P3 = 12}
        Loads(4) = New _Loads With {.T1 = -500, .P1 = 20, .T3 = 100, .P3 = 12}
        ' Load 3 is new and numbered 3; load 4 matches it despite the -500 and shares number 3.
        Assert.Equal(3, KPProcess.GetLoadName(3))
        Assert.Equal(DefaultTemp, KPLoads(3).T1)
        Assert.Equal(3, KPProcess.GetLoadName(4))
    End Sub

    ''' <summary>
    ''' The small tee leg starts the branch run and is left out; the branch pipe after it, the last
    ''' element, still gets its from node. The loose ends get anchors.
    ''' </summary>
    <Fact>
    Public Sub TheDiameterLimitKeepsTheRunOfTheLastElement()
        Start()
        Dim Mbf As String = Choose("tee-branch.n").Replace("\", "/")
        ' The limit 30/1 drops the small tee leg; the expected layout keeps the branch pipe that
        ' follows it, with node F4, and anchors the loose ends with KA.
        Mainform.DiaLimit.Text = "30/1"
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Assert.Equal({"F1,X0,Y0,Z0", "L1,KA", "T2,M1,P1,X1000,Y0,Z0,CL=1", "T3,M1,P1,X1000,Y0,Z0,CL=1", "L3,KA",
                      "F4,X1000,Y500,Z0", "T5,M1,P3,X0,Y1000,Z0,CL=1", "L5,KA"}, Section(Mbf, "LAYOUT"))
    End Sub

    ''' <summary>
    ''' A 3-way valve as rigid pieces in inches: each piece carries its share by length of the
    ''' dry weight (90 lb) and the contents of the 4 in and 1 in legs from the section table.
    ''' </summary>
    <Fact>
    Public Sub ValveWeightsTakeTheSectionTableInInches()
        Start()
        Dim Mbf As String = Choose("english-options.n").Replace("\", "/")
        ' The dialogs of this run are closed but not checked.
        Dialogs(Sub() Assert.True(Transfer()))
        Dim Pieces As String() = Section(Mbf, "LAYOUT").Where(Function(R) R.Contains(",JR,")).ToArray()
        Assert.Equal(3, Pieces.Length)
        For Each Piece As String In Pieces
            ' Three pieces of about 33.17 lb make about 99.5 lb, the 90 lb dry weight plus the
            ' contents.
            Assert.InRange(Double.Parse(Piece.Substring(Piece.IndexOf("WGT=") + 4), Globalization.CultureInfo.InvariantCulture), 33.16, 33.18)
        Next
    End Sub

    ''' <summary>
    ''' Each data type of a support keeps its own values: a rigid RY after RX(5000), a snubber
    ''' given only its direction, and a second FORCE that gives only its Z value.
    ''' </summary>
    <Fact>
    Public Sub EachDataTypeOfASupportKeepsItsOwnValues()
        Start()
        Dim Mbf As String = Choose("english-options.n").Replace("\", "/")
        Dim Neutral As String = Mainform.txtPDNeuFile.Text.Replace("\", "/")
        ' The edits go to the copy in the install folder: one support gets a rigid RY and a
        ' snubber after RX(5000), and the force is split into two FORCE entries.
        File.WriteAllText(Neutral, File.ReadAllText(Neutral).Replace("RX(5000),5", "RX(5000);RY;SNB(1:0:0),5").Replace("FORCE(100:0:-50);MOMENT(0:10:0)", "FORCE(100);FORCE(::-50)"))
        Mainform.RadioButton2.Checked = True
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        Dim Layout As String() = Section(Mbf, "LAYOUT")
        For Each Record As String In {"L5,CKR=5000,DV(1,0,0)", "L5,CKR=RIGID,DV(0,1,0)", "L5,CSNUBBER,STIFF=RIGID,DV(1,0,0)", "L10,CFOR(0,0,-50)"}
            Assert.Contains(Record, Layout)
        Next
    End Sub

    <Fact>
    Public Sub TheReadersReportWhatIsWrongInTheFile()
        Start()
        Dim Mbf As String = Choose("tee-branch.n")
        Dim Good As String = File.ReadAllText(Path.Combine(Data, "tee-branch.n"))
        Dim Neutral As String = Mainform.txtPDNeuFile.Text.Replace("\", "/")
        ' Each case: a line of the good file, what replaces it, and the end of the message.
        For Each BadCase As String() In {
            ({"PI,P1,CS150,0,B31.3,4,5", "PI,P1,CS150,0,B31.3,4", "Number of Fields available in the above Line < The Required Fields."}),
            ({"MNODE,5,1000,1500,0,8", "MNODE,5,1000,abc,0,8", "Invalid Data Type. Expected = 'Real' Available = 'String'"}),
            ({"MNODE,5,1000,1500,0,8", "MNODE,4,1000,1500,0,8", "Node number 4 is defined twice in the Neutral file. Check the neutral file and proceed."}),
            ({"MNODE,5,1000,1500,0,8", "MNODE,100000,0,0,0,8", "Invalid Node = 100000. Node number should be <= 99999."}),
            ({"UNITS,MM,KG", "UNITS,CM,KG", "Improper Bore or Weight Units. Check the Neutral File." & vbCrLf & "Linenumber =  3. Line = UNITS,CM,KG"}),
            ({"Exported from PDSSTR", "VENDOR, another exporter", "Not a valid PDS2CAEPIPE Neutral file"})}
            ' Each case starts again from the good text, so only one line is wrong at a time.
            File.WriteAllText(Neutral, Good.Replace(BadCase(0), BadCase(1)))
            ' The replacing line is passed as the assert's message, so a failure names the case.
            Dim Shown As List(Of String) = Dialogs(Sub() Assert.False(Transfer(), BadCase(1)))
            ' The messages are checked with EndsWith because the reader puts more text in front of
            ' them.
            Assert.EndsWith(BadCase(2), Shown.Single())
        Next
        ' Blank or one-character lines at the end are skipped like those in between.
        File.WriteAllText(Neutral, Good & vbLf & "x" & vbLf & vbLf)
        Assert.Empty(Dialogs(Sub() Assert.True(Transfer())))
        ' The successful run left an .mbf; deleting it lets the final assert show that the failing
        ' runs below write none.
        File.Delete(Mbf.Replace("\", "/"))
        ' Splitting on vbLf with RemoveEmptyEntries also drops blank lines; every MLOAD line is
        ' removed.
        File.WriteAllLines(Neutral, Good.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(L) Not L.StartsWith("MLOAD")))
        Assert.Equal({"Wrong Plant Design Neutral File. No Load available to Read..."}, Dialogs(Sub() Assert.False(Transfer())))
        File.WriteAllText(Neutral, "")
        Assert.Equal({"Selected Plant Design Neutral File is Empty. Check the Neutral File."}, Dialogs(Sub() Assert.False(Transfer())))
        Assert.False(File.Exists(Mbf.Replace("\", "/")))
    End Sub
End Class
