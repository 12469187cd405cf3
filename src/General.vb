' Holds the translator's shared state and helpers. This includes the parsed component, node and
' load arrays, the counters and unit factors, the log buffer, the product identity, and the form
' and file objects that other code reads and writes directly. At startup main fixes the invariant
' culture, reads Info.txt and product.ini, and splits the command line. InitProduct then picks the
' product from the setup files that sit beside the executable, and every later suite or product
' test reads the pcode and PrName it sets. Initialise resets counters, factors and arrays,
' AssignUnits then adjusts the factors the Decode_ helpers apply, and MdbPath's anchor-node
' default depends on the product already being chosen.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Module General

    ''' <summary>
    ''' Command-line words from GetCommandLineArgs. InitProduct reads indexes 0 and 9, and main's
    ''' batch path reads indexes 0 through 8.
    ''' </summary>
    Public arguments() As String
    Public ProductDesc, ProductType, ProductVer, ProductVendor, ReadMe, SerialNo As String
    Public element() As _Element
    Public Loads() As _Loads
    Public Nodes() As _Nodes
    Public LNodes() As _LNodes
    Public numcomment As Byte
    Public commentsArr() As String
    Public pipingCodeArr() As String
    Public SeismicGs As String
    Public NodesArr() As Integer
    Public LoadRef As String
    ''' <summary>
    ''' Entry counts and the current input line. Initialise zeroes them before sizing Nodes, Loads
    ''' and LNodes, and CheckDimensions reports Linenumber in its messages.
    ''' </summary>
    Public numelements, numnodes, numloads, Linenumber, numlnod As Integer
    Public DesignCond, UseSupportMDB, FlanTranfr, ValveTranfr As Boolean
    Public DefaultHanger As Byte
    Public ReArrangeNode As Boolean
    Public ReArrNewNode, StartNode, NodeIncrement As Integer
    Public SpGravity As Double

    'global error variables displayed in the log file
    Public LogInx As Integer
    ''' <summary>
    ''' Messages are stored from index 1 upward. Index 0 stays empty because AppendLogArr increments
    ''' LogInx before writing, so LogInx always equals the message count.
    ''' </summary>
    Public LogArr() As String

    Public AllPDCodes() As String
    Public AllKPCodes() As String
    Public DefaultCode As String
    Public ModifiedCode As Boolean

    ''' <summary>
    ''' CheckDimensions compares against this with exact equality, so only a value of exactly 0.0
    ''' counts as unspecified.
    ''' </summary>
    Public Const ZERO As Double = 0.0
    Public DefaultTemp As Double


    'added globals
    Public IntConElemInx() As Integer
    ''' <summary>
    ''' Fill positions for the companion arrays. Initialise zeroes them and sizes SupportNodeNums
    ''' from SuppInx.
    ''' </summary>
    Public IntInx As Integer
    Public SupportNodeNums() As Integer
    Public SuppInx As Integer
    Public ElemInxArr() As Integer
    Public ElInx As Integer
    Public MinDiameter, NegativeTemp As Double
    Public NumMat, NumSect, TotalLoads As Integer
    Public DisConNodesArr() As Integer
    Public DisConInx As Integer

    'globals for Neutral file Conversion
    Public numelt, numDtypes, numLocat As Integer

    ' Caepipe 3d Constants
    Public Const PIPE As String = "PI"
    Public Const ELBOW As String = "EL"
    Public Const FLANGE As String = "FL"
    Public Const REDUCER_CONCENTRIC As String = "RD"
    Public Const REDUCER_ECCENTRIC As String = "ER"
    Public Const VALVE As String = "VA"
    Public Const TEE As String = "TW"
    Public Const VALVE_3WAY As String = "3W"
    Public Const VALVE_4WAY As String = "4W"
    Public Const CROSS As String = "CR"
    Public Const OLET As String = "TO"
    Public Const RIGID As String = "RB"
    Public Const BELLOW As String = "BL"
    Public Const SUPPORT As String = "HA"

    'keywords used in Neutral file
    Public Const UNITS As String = "UNITS"
    Public Const VENDOR As String = "VENDOR"
    Public Const CODE As String = "CODE"
    Public Const SEISMIC As String = "SEISMIC"

    Public Const LOAD As String = "LOAD"
    Public Const MLOAD As String = "MLOAD"
    Public Const LSET As String = "LSET"
    Public Const PROP As String = "PROP"
    Public Const MPROP As String = "MPROP"
    Public Const NODE As String = "NODE"
    Public Const MNODE As String = "MNODE"
    Public Const HYDRO As String = "MHYDRO"
    Public Const COMMENT As String = "COMMENT"
    Public Const LNOD As String = "LNOD"
    Public Const MLNOD As String = "MLNOD"
    Public Const LOCATION As String = "LOCATION"


    Public Const ANCH As String = "AN"
    Public Const BRANSIF As String = "BRANSIF"
    Public Const CMASS As String = "CMASS"
    Public Const CONSTSUPPORT As String = "CONSTSUPPORT"
    Public Const FORCE As String = "FORCE"
    Public Const MOMENT As String = "MOMENT"
    Public Const GUIDE As String = "GUI"
    Public Const HANGER As String = "HANGER"
    Public Const LIMSTOP As String = "LIM"
    Public Const LS_AXIAL As String = "LIMA"
    Public Const LS_SHEARY As String = "LIMY"
    Public Const LS_SHEARZ As String = "LIMZ"
    Public Const RESTRAINT As String = "RESTRAINT"
    Public Const RODHANGER As String = "ROD"
    Public Const SKEWRESTRAINT As String = "SKEW"
    Public Const SNUBBER As String = "SNUBBER"
    Public Const THREADJOINT As String = "TJOINT"
    Public Const WELDOLET As String = "OLET"
    Public Const USERHANGER As String = "USERHANGER"
    Public Const USERSIF As String = "USERSIF"
    Public Const WELD As String = "WELD"
    Public Const REDUCER As String = "REDUCER"


    ''' <summary>
    ''' Scale factors applied by Decode_Weight, Decode_Node and Decode_Dimension. Initialise sets
    ''' each to 1.0, and AssignUnits changes only those whose unit identifier names the other
    ''' system.
    ''' </summary>
    Public WeightFact, NodeFact, PropFact As Double
    Public HydroFlag As Boolean
    Public HydroSpGravity As Single
    Public HydroPress As Double

    'global variables for KP file Conversion
    Public KPElement() As _ST_Element
    Public KPBrEl() As _ST_ElementBlock
    Public KPMaEl() As _ST_ElementBlock
    Public KPElem() As _ST_ElementBlock
    Public KPData() As _ST_ElementBlock
    Public KPDataType() As _ST_Element
    Public KPMaterial() As _ST_Material
    Public KPMatDetail() As _ST_MaterialProp
    Public KPSection() As _ST_Section
    Public KPLoads() As _ST_Load
    Public MinAnchorNode As Integer
    Public PCFRanFName, LineBuf As String
    Public Findex, Logindex As Integer
    Public LogFilename As String
    Public BoreUnits, WeightUnits As String, PressureFact As Double
    Public LoadUnitIdent, NodeUnitIdent, PropUnitIdent As String
    Public VerticalAxis As Char
    ''' <summary>
    ''' Numeric codes that InitProduct stores in pcode and the suite predicates compare against.
    ''' </summary>
    Public Const PDMS2KP As Long = 1001  '&H3E9&
    Public Const PDS2KP As Long = 1002  '&H3EA&
    Public Const CAD2KP As Long = 1003  '&H3EB&
    Public Const TRIBON2KP As Long = 1004  '&H3EC&
    Public Const AT2KP As Long = 1005  '&H3ED&
    Public Const CATIA2KP As Long = 1006  '&H3EE&
    Public Const PCF2KP As Long = 1007  '&H3EF&
    Public Const CHECKSTRESSPDMS As Long = 3001  '&HBB9&
    Public Const CHECKSTRESSCADMATIC As Long = 3002  '&HBBA&
    Public Const CHECKSTRESSPCF As Long = 3003  '&HBBB&
    Public Const CHECKSTRESSPDS As Long = 3004  '&HBBC&
    ''' <summary>
    ''' These four share one value, so pcode alone cannot separate them. The predicates for these
    ''' products compare PrName instead.
    ''' </summary>
    Public Const CAEPIPE3DPDMS As Long = 2002  '&H7D2&
    Public Const CAEPIPE3DCADMATIC As Long = 2002  '&H7D2&
    Public Const CAEPIPE3DPCF As Long = 2002  '&H7D2&
    Public Const CAEPIPE3DPDS As Long = 2002  '&H7D2&
    Public Const CHECKSTRESSIIPDMS As Long = 3051  '&HBEB&
    Public Const CHECKSTRESSIICADMATIC As Long = 3052  '&HBEC&
    Public Const CHECKSTRESSIIPCF As Long = 3053  '&HBED&
    Public Const CHECKSTRESSIIPDS As Long = 3054  '&HBEE&
    Public Const CHECKSTRESSNUKEPDMS As Long = 3101  '&HC1D&
    Public Const CHECKSTRESSNUKECADMATIC As Long = 3102  '&HC1E&
    Public Const CHECKSTRESSNUKEPCF As Long = 3103  '&HC1F&
    Public Const CHECKSTRESSNUKEPDS As Long = 3104  '&HC20&
    Public Const HOTCLASHPDMS As Long = 3151  '&HC4F&
    Public Const HOTCLASHCADMATIC As Long = 3152  '&HC50&
    ''' <summary>
    ''' PrName is compared by exact text in several predicates, so it must match the strings
    ''' InitProduct assigns character for character.
    ''' </summary>
    Public PrName, LicenseServer As String
    Public pcode As Long
    'Argument Flags
    Public SupressUI As Boolean = False
    Public ConvertPCFtoNF As Boolean = False
    Public DialogDesc As String = "License Activation"
    ''' <summary>
    ''' Read once from the environment when the module is first used. Environ returns an empty
    ''' string if the variable is absent.
    ''' </summary>
    Public KeepFiles As String = Environ("KEEP_FILES")
    Public masterserver As String
    ''' <summary>
    ''' Besides its own use, TERM serves as the not-found result of String.IndexOf in ProcessFile
    ''' and main.
    ''' </summary>
    Public Const TERM As Integer = -1
    Public Const RELEASE_LICENSE As Integer = 0
    Public Const CHECK_CONNECTION As Integer = 10
    Public Const CHECK_PRODUCT As Integer = 20
    Public Const GENERATE_PRODUCTKEY As Integer = 30
    Public Const INSTALL_LICENSE As Integer = 40
    Public Const CHECK_LICENSE As Integer = 50
    Public Const GETLICENSE_INFO As Integer = 60
    Public Const RENEW_LICENSE As Integer = 70
    Public Const GETPRODUCTKEY As Integer = 80
    Public Const ANALYZELICENSE As Integer = 90
    Public Const CHECK_BORROWED As Integer = 1000
    Public Const BORROW_LICENSE As Integer = 2000
    Public Const REGISTER_BORROW As Integer = 3000
    Public Const RETURN_BORROW As Integer = 4000
    Public Const GET_ANALYSIS_RESULTS As Integer = 5000
    ''' <summary>
    ''' Default key path. InitProduct overwrites it, and ReleaseLicense and ProcessFile pass it to
    ''' License.
    ''' </summary>
    Public product As String = "SOFTWARE\" & "PD2CAEPIPE"
    ''' <summary>
    ''' Caption of every message box raised in this module. InitProduct replaces it, so errors shown
    ''' before product detection carry this default text.
    ''' </summary>
    Public Description As String = "Plant Design-to-CAEPIPE Translator"
    ''' <summary>
    ''' Install folder of the running executable. Every file probe and ini read in this module
    ''' builds its path from it.
    ''' </summary>
    Public App As String = VB6.Support.GetPath()
    ''' <summary>
    ''' Created when the module is initialised and shared for the life of the process. main,
    ''' ProcessFile, InitProduct and MdbPath call into Mainform directly.
    ''' </summary>
    Public Splash As New _Splash
    Public Mainform As New _MainForm
    Public RunTip, TechSupport As New ToolTip
    Public NeutralFile, LogFile As New _File
    Public NeuFile As New _ReadNeuFile
    Public PCFFile As New _File
    Public DataBase As New _DataBases
    Public WriteKPFile As New _ST_WriteFile
    Public KPfile As New _File
    Public KPProcess As New _Process
    Public KPDTypes As New _ST_DataTypes
    Public KPoptions As New _ST_Options
    Public PI As Double = Math.PI
    'Global_Licensing
    Public Install As New _Install
    Public License As New _License
    'Global_Licensing_Variables
    Public LicDescription As String = "Install License"
    Public ShowMess As Boolean = True

    ''' <summary>
    ''' These parse with the thread culture, which main sets to invariant, so decimals use a period.
    ''' Convert.ToByte throws for non-numeric text or values outside 0 to 255.
    ''' </summary>
    Public Function Decode_Byte(ByVal x As String) As Byte
        Return Convert.ToByte(x)
    End Function

    Public Function Decode_Integer(ByVal x As String) As Integer
        Return Convert.ToInt32(x)
    End Function

    Public Function Decode_Double(ByVal x As String) As Double
        Return Convert.ToDouble(x)
    End Function

    ''' <summary>
    ''' Example: with WeightFact 0.4535924, "10" gives 4.535924, which rounds to 4.5359. Math.Round
    ''' uses round-half-to-even at the fourth decimal.
    ''' </summary>
    Public Function Decode_Weight(ByVal x As String) As Double
        Return Math.Round(CDbl(x) * WeightFact, 4)
    End Function

    ''' <summary>
    ''' Example: with NodeFact 1/12 a coordinate of 120 becomes 10, and with 25.4 a value of 2
    ''' becomes 50.8.
    ''' </summary>
    Public Function Decode_Node(ByVal x As Double) As Double
        Return Math.Round(x * NodeFact, 4)
    End Function

    Public Function Decode_Dimension(ByVal x As Double) As Double
        Return Math.Round(x * PropFact, 4)
    End Function

    ''' <summary>
    ''' Only ShowError records the message in LogArr. ShowMessage and ShowWarning display it without
    ''' logging.
    ''' </summary>
    Public Sub ShowError(ByVal msg As String)
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Error)
        AppendLogArr(msg)
    End Sub

    Public Sub ShowMessage(ByVal msg As String)
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub ShowWarning(ByVal msg As String)
        MessageBox.Show(msg, Description, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' LoadUnitIdent equal to MLOAD selects the first branch, and any other value, including empty,
    ''' selects the second. Inside a branch a factor changes only when its own identifier names the
    ''' other system, otherwise it keeps its earlier value. Without a preceding Initialise, a factor
    ''' from an earlier file can therefore carry over.
    ''' </summary>
    Public Sub AssignUnits()
        If LoadUnitIdent = MLOAD Then
            PressureFact = 0.98
            If PropUnitIdent = PROP Then
                PropFact = 25.4
            End If
            If WeightUnits = "LB" Then
                WeightFact = 0.4535924
            End If

            ' In this branch only NODE changes NodeFact. In the other branch every identifier
            ' except MNODE, including an empty one, takes 1/12.
            If NodeUnitIdent = NODE Then
                NodeFact = 25.4
            End If
            ' DefaultTemp and NegativeTemp are set in each branch, so readers of them get values
            ' in the same system as the factors.
            DefaultTemp = 21.11
            NegativeTemp = -273.3
        Else
            PressureFact = 1.0
            If PropUnitIdent = MPROP Then
                PropFact = 1 / 25.4
            End If
            If WeightUnits = "KG" Then
                WeightFact = 2.204623
            End If
            ' Example: with MNODE a value of 3048 becomes 3048/304.8 = 10, and with any other
            ' identifier a value of 120 becomes 10.
            If NodeUnitIdent = MNODE Then
                NodeFact = 1 / 304.8
            Else
                NodeFact = 1 / 12
            End If
            DefaultTemp = 70
            NegativeTemp = -460.0
        End If
    End Sub

    ''' <summary>
    ''' Resets counters, unit identifiers, factors, database names and flags, then ReDims arrays
    ''' sized from counters that are now zero.
    ''' </summary>
    Public Sub Initialise()
        numcomment = 0
        numloads = 0
        numelements = 0
        numnodes = 0
        LoadRef = ""
        Linenumber = 0
        LineBuf = ""
        BoreUnits = ""
        WeightUnits = ""
        LoadUnitIdent = ""
        NodeUnitIdent = ""
        PropUnitIdent = ""
        WeightFact = 1.0
        NodeFact = 1.0
        PropFact = 1.0

        LogInx = 0
        DisConInx = 0
        NumSect = 0
        NumMat = 0
        TotalLoads = 0
        numelt = 0
        numDtypes = 0
        numLocat = 0

        DisConInx = 0
        IntInx = 0
        SuppInx = 0
        ElInx = 0
        StartNode = 0
        NodeIncrement = 0
        ReArrNewNode = 0

        DataBase.MatDBName = ""
        DataBase.SecDBName = ""
        numlnod = 0
        HydroFlag = False
        SeismicGs = ""
        ' Each ReDim here leaves a one-element array with index 0 empty. AppendLogArr, for one,
        ' grows from that single slot.
        ReDim Nodes(numnodes)
        ReDim NodesArr(numnodes)
        ReDim Loads(numloads)
        ReDim LogArr(LogInx)
        ReDim KPDataType(numDtypes)
        ReDim SupportNodeNums(SuppInx)
        ReDim KPElem(0)
        ReDim KPData(0)
        ReDim KPMaEl(0)
        ReDim KPBrEl(0)
        ReDim LNodes(numlnod)
    End Sub

    ''' <summary>
    ''' Each call grows LogArr by one. ReDim Preserve copies the existing contents into the new
    ''' array every time.
    ''' </summary>
    Public Sub AppendLogArr(ByVal msg As String)
        LogInx += 1
        ReDim Preserve LogArr(LogInx)
        LogArr(LogInx) = msg
    End Sub

    ''' <summary>
    ''' Returns False when the nominal size is zero together with either the OD or the wall
    ''' thickness, and a nonzero NS always passes. The OD test runs first, so when all three are
    ''' zero only the OD message is produced. Example: NS 0, OD 60.3, wall 0 fails the second test.
    ''' </summary>
    Public Function CheckDimensions(ByVal CompId As String, ByVal NS As Double, ByVal OD As Double, ByVal Wall_Thk As Double) As Boolean
        Dim msg As String
        If NS = ZERO And OD = ZERO Then
            ' InputBox serves as the message display here, with the component ID as the
            ' preselected default text. Its return value is discarded.
            InputBox("Both Nominal Size and OD are not specified in Neutral file. Line Number = " & Linenumber & _
                     ". Component ID = " & CompId & ". Check the neutral file and proceed.", "Error", CompId)
            msg = "Both Nominal Size and OD are not specified in Neutral file." & vbCrLf & _
                  "Line Number = " & Linenumber & ". Component ID = " & CompId & _
                  ". Check the neutral file and proceed."
            AppendLogArr(msg)
            Return False
        ElseIf NS = ZERO And Wall_Thk = ZERO Then
            InputBox("Both Nominal Size and Wall Thickness are not specified in Neutral file. Line Number = " & Linenumber & _
                     ". Component ID = " & CompId & ". Check the neutral file and proceed.", "Error", CompId)
            msg = "Both Nominal Size and Wall Thickness are not specified in Neutral file." & vbCrLf & _
                  "Line Number = " & Linenumber & ". Component ID = " & CompId & _
                  ". Check the neutral file and proceed."
            AppendLogArr(msg)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets product, pcode, PrName and Description from the first matching branch. Branches that
    ''' require an extra executable come before branches testing the same setup files without it, so
    ''' moving a shorter test higher would make the longer one unreachable. Returns False after
    ''' ShowError when nothing matches.
    ''' </summary>
    Public Function InitProduct() As Boolean
        ' Index 9 is read only when at least ten arguments exist. VB's And evaluates every
        ' operand, so all File.Exists probes in a condition run even after one fails.
        If arguments.Length > 9 Then
            If File.Exists(App & "\Setup\Functions\CsInstType.pmlfnc") And File.Exists(App & "\Setup\CAEPIPE3D.pmlfrm") And _
            File.Exists(App & "\CAEPIPE3D.exe") And arguments(9) = "AVEVA" Then
                product = "SOFTWARE\CAEPIPE3D"
                pcode = 2002
                PrName = "CAEPIPE 3D+ PDMS"
                Description = "CAEPIPE 3D+ for PDMS"
                Return True
            End If
            If File.Exists(App & "\Setup\CAEPIPE3D.mac") And File.Exists(App & "\Setup\ctype.csv") And _
            File.Exists(App & "\CAEPIPE3D.exe") And arguments(9) = "CADMATIC" Then
                product = "SOFTWARE\CAEPIPE3D"
                pcode = 2002
                PrName = "CAEPIPE 3D+ CADMATIC"
                Description = "CAEPIPE 3D+ for CADMATIC"
                Return True
            End If
        End If
        ' The token in arguments(0) is checked before any file probe, so it wins over every
        ' file-based branch. arguments always has an element 0 because Split returns one element
        ' even for an empty string.
        If arguments(0) = "PDS" Then
            product = "SOFTWARE\CAEPIPE3D"
            pcode = 2002
            PrName = "CAEPIPE 3D+ PDS"
            Description = "CAEPIPE 3D+ for PDS"
            Return True
        ElseIf File.Exists(App & "\Manuals\CAEPIPE3D.pdf") And File.Exists(App & "\PCF2PDN.exe") And File.Exists(App & "\CAEPIPE3D.exe") Then
            product = "SOFTWARE\CAEPIPE3D"
            pcode = 2002
            PrName = "CAEPIPE 3D+ PCF"
            Description = "CAEPIPE 3D+ for PCF"
            Return True
        ElseIf File.Exists(App & "\setup\pdstress.tbl") And File.Exists(App & "\setup\defaults.dat") And File.Exists(App & "\CPTOPS.exe") Then
            product = "SOFTWARE\CHECKSTRESSNUKEPDS"
            pcode = CHECKSTRESSNUKEPDS
            PrName = "checkSTRESS Nuke PDS"
            Description = "checkSTRESS Nuke PDS"
            ' Only the branches keyed on pdstress.tbl enable MinAncNode. This touches Mainform
            ' before it is shown.
            Mainform.MinAncNode.Enabled = True
            Return True
        ElseIf File.Exists(App & "\setup\pdstress.tbl") And File.Exists(App & "\setup\defaults.dat") And File.Exists(App & "\KP2CII.exe") Then
            product = "SOFTWARE\CHECKSTRESSIIPDS"
            pcode = CHECKSTRESSIIPDS
            PrName = "checkSTRESS II PDS"
            Description = "checkSTRESS II PDS"
            Mainform.MinAncNode.Enabled = True
            Return True
        ElseIf File.Exists(App & "\setup\pdstress.tbl") And File.Exists(App & "\setup\defaults.dat") And File.Exists(App & "\checkstress.exe") Then
            product = "SOFTWARE\CHECKSTRESSPDS"
            pcode = CHECKSTRESSPDS
            PrName = "checkSTRESS PDS"
            Description = "checkSTRESS PDS"
            Mainform.MinAncNode.Enabled = True
            Return True
        ElseIf File.Exists(App & "\setup\pdstress.tbl") And File.Exists(App & "\setup\defaults.dat") Then
            product = "SOFTWARE\PDS2KP"
            pcode = PDS2KP
            PrName = "PDS2CAEPIPE"
            Description = "PDS to CAEPIPE"
            Mainform.MinAncNode.Enabled = True
            Return True
        ElseIf File.Exists(App & "\Setup\Functions\PDInstType.pmlfnc") And File.Exists(App & "\setup\pd2kp.pmlfrm") Then
            product = "SOFTWARE\PDMS2KP"
            pcode = PDMS2KP
            PrName = "PDMS/E3D2CAEPIPE"
            Description = "PDMS/E3D to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\setup\cadmatic.mac") And File.Exists(App & "\setup\ctype.csv") Then
            product = "SOFTWARE\CAD2KP"
            pcode = CAD2KP
            PrName = "CADMATIC2CAEPIPE"
            Description = "CADMATIC to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\setup\Tribon.py") And File.Exists(App & "\Manuals\TRIBON.pdf") Then
            product = "SOFTWARE\TRIBON2KP"
            pcode = TRIBON2KP
            PrName = "TRIBON2CAEPIPE"
            Description = "TRIBON to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\Manuals\CATIA.pdf") And File.Exists(App & "\PCF2PDN.exe") Then
            product = "SOFTWARE\CATIA2KP"
            pcode = CATIA2KP
            PrName = "CATIA2CAEPIPE"
            Description = "CATIA to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\Manuals\AUTOPLANT.pdf") And File.Exists(App & "\PCF2PDN.exe") Then
            product = "SOFTWARE\AT2KP"
            pcode = AT2KP
            PrName = "AutoPLANT2CAEPIPE"
            Description = "AutoPLANT to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\Manuals\checkSTRESSPCF.pdf") And File.Exists(App & "\PCF2PDN.exe") And _
        File.Exists(App & "\CheckStress.exe") And File.Exists(App & "\CPTOPS.exe") Then
            product = "SOFTWARE\checkSTRESSNUKEPCF"
            pcode = CHECKSTRESSNUKEPCF
            PrName = "checkSTRESS Nuke PCF"
            Description = "checkSTRESS Nuke PCF"
            Return True
        ElseIf File.Exists(App & "\Manuals\checkSTRESSPCF.pdf") And File.Exists(App & "\PCF2PDN.exe") And _
        File.Exists(App & "\CheckStress.exe") And File.Exists(App & "\KP2CII.exe") Then
            product = "SOFTWARE\checkSTRESSIIPCF"
            pcode = CHECKSTRESSIIPCF
            PrName = "checkSTRESS II PCF"
            Description = "checkSTRESS II PCF"
            Return True
        ElseIf File.Exists(App & "\Manuals\checkSTRESSPCF.pdf") And File.Exists(App & "\PCF2PDN.exe") And File.Exists(App & "\CheckStress.exe") Then
            product = "SOFTWARE\checkSTRESSPCF"
            pcode = CHECKSTRESSPCF
            PrName = "checkSTRESS PCF"
            Description = "checkSTRESS PCF"
            Return True
        ElseIf File.Exists(App & "\Manuals\PCF.pdf") And File.Exists(App & "\PCF2PDN.exe") Then
            product = "SOFTWARE\PCF2KP"
            pcode = PCF2KP
            PrName = "PCF2CAEPIPE"
            Description = "PCF to CAEPIPE"
            Return True
        ElseIf File.Exists(App & "\Setup\Functions\CsInstType.pmlfnc") And File.Exists(App & "\Setup\checkstress.pmlfrm") And File.Exists(App & "\CPTOPS.exe") Then
            product = "SOFTWARE\checkSTRESSNUKEPDMS"
            pcode = CHECKSTRESSNUKEPDMS
            PrName = "checkSTRESS Nuke PDMS"
            Description = "checkSTRESS Nuke PDMS"
            Return True
        ElseIf File.Exists(App & "\Setup\Functions\CsInstType.pmlfnc") And File.Exists(App & "\Setup\checkstress.pmlfrm") And File.Exists(App & "\KP2CII.exe") Then
            product = "SOFTWARE\CHECKSTRESSIIPDMS"
            pcode = CHECKSTRESSIIPDMS
            PrName = "checkSTRESS II PDMS"
            Description = "checkSTRESS II PDMS"
            Return True
        ElseIf File.Exists(App & "\Setup\Functions\CsInstType.pmlfnc") And File.Exists(App & "\Setup\checkstress.pmlfrm") Then
            product = "SOFTWARE\CHECKSTRESSPDMS"
            pcode = CHECKSTRESSPDMS
            PrName = "checkSTRESS PDMS"
            Description = "checkSTRESS PDMS"
            Return True
        ElseIf File.Exists(App & "\Setup\CheckStress.mac") And File.Exists(App & "\Setup\ctype.csv") And File.Exists(App & "\CPTOPS.exe") Then
            product = "SOFTWARE\checkSTRESSNukeCADMATIC"
            pcode = CHECKSTRESSNUKECADMATIC
            PrName = "checkSTRESS Nuke CADMATIC"
            Description = "checkSTRESS Nuke CADMATIC"
            Return True
        ElseIf File.Exists(App & "\Setup\CheckStress.mac") And File.Exists(App & "\Setup\ctype.csv") And File.Exists(App & "\KP2CII.exe") Then
            product = "SOFTWARE\CHECKSTRESSIICADMATIC"
            pcode = CHECKSTRESSIICADMATIC
            PrName = "checkSTRESS II CADMATIC"
            Description = "checkSTRESS II CADMATIC"
            Return True
        ElseIf File.Exists(App & "\Setup\CheckStress.mac") And File.Exists(App & "\Setup\ctype.csv") Then
            product = "SOFTWARE\CHECKSTRESSCADMATIC"
            pcode = CHECKSTRESSCADMATIC
            PrName = "checkSTRESS CADMATIC"
            Description = "checkSTRESS CADMATIC"
            Return True
        ElseIf File.Exists(App & "\Setup\HotClash.pmlfrm") And File.Exists(App & "\Setup\Functions\HCInstType.pmlfnc") And File.Exists(App & "\HotClash.exe") Then
            product = "SOFTWARE\HOTclashPDMS"
            pcode = HOTCLASHPDMS
            PrName = "HOTclash PDMS"
            Description = "HOTclash PDMS"
            Return True
        ElseIf File.Exists(App & "\Setup\HotClash.mac") And File.Exists(App & "\Setup\ctype.csv") And File.Exists(App & "\HotClash.exe") Then
            product = "SOFTWARE\HOTclashCADMATIC"
            pcode = HOTCLASHCADMATIC
            PrName = "HOTclash CADMATIC"
            Description = "HOTclash CADMATIC"
            Return True
        Else
            ShowError("Cannot determine the Product. Contact Program vendor for details")
            Return False
        End If
    End Function

    Public Sub ReleaseLicense()
        License.ReleaseLicense(product)
    End Sub

    ''' <summary>
    ''' Splits the raw command tail on single spaces. A path containing spaces becomes several
    ''' entries, quotes stay as text, and doubled spaces produce empty entries that shift later
    ''' indexes.
    ''' </summary>
    Public Function GetCommandLineArgs() As String()
        Return Command().Split(" "c)
    End Function

    ''' <summary>
    ''' Any result text containing "Error" is shown without its "Error, " prefix, and nothing else
    ''' happens. Otherwise DecodeRetVal decides whether the transfer runs, and the license is
    ''' released either way. Declared without a type, the function returns Object and always
    ''' Nothing.
    ''' </summary>
    Public Function ProcessFile()
        Dim rslt As String
        rslt = License.CheckLicense(product, pcode)
        If rslt.IndexOf("Error") <> TERM Then
            MsgBox(rslt.Replace("Error, ", ""), MsgBoxStyle.Critical, Description)
        Else
            If License.DecodeRetVal(rslt) Then
                Mainform.btnTransfer_Click(Nothing, Nothing)
            End If
            License.ReleaseLicense(product)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' True for the eight listed codes across two source families. main combines it with the PrName
    ''' test below to choose between batch mode and the empty-argument error.
    ''' </summary>
    Public Function IscheckSTRESS_HOTclash() As Boolean
        If pcode = CHECKSTRESSPDMS Or pcode = CHECKSTRESSIIPDMS Or pcode = CHECKSTRESSNUKEPDMS Or _
        pcode = CHECKSTRESSCADMATIC Or pcode = CHECKSTRESSIICADMATIC Or pcode = CHECKSTRESSNUKECADMATIC Or _
        pcode = HOTCLASHPDMS Or pcode = HOTCLASHCADMATIC Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IscheckSTRESSPCF() As Boolean
        If pcode = CHECKSTRESSPCF Or pcode = CHECKSTRESSIIPCF Or pcode = CHECKSTRESSNUKEPCF Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Compares PrName because the products that set pcode 2002 are indistinguishable by pcode.
    ''' </summary>
    Public Function IsCaepipe3D() As Boolean
        If PrName = "CAEPIPE 3D+ PDMS" Or PrName = "CAEPIPE 3D+ CADMATIC" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsCaepipe3DPCF() As Boolean
        If PrName = "CAEPIPE 3D+ PCF" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsCaepipe3DPDS() As Boolean
        If PrName = "CAEPIPE 3D+ PDS" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IscheckSTRESSPDS() As Boolean
        If pcode = CHECKSTRESSPDS Or pcode = CHECKSTRESSIIPDS Or pcode = CHECKSTRESSNUKEPDS Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Branch blocks are recognised by Dtype alone. Any other Dtype, including empty, returns
    ''' False.
    ''' </summary>
    Public Function IsBranch(ByVal Data As _ST_ElementBlock) As Boolean
        If Data.Dtype = BRANSIF Or Data.Dtype = THREADJOINT Or Data.Dtype = WELD Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each of the four suite tests is a set of pcode values plus the one PrName that shares pcode
    ''' 2002. Every product InitProduct can select matches at most one suite, and one product
    ''' matches none.
    ''' </summary>
    Public Function PCFSuite() As Boolean
        If pcode = CATIA2KP Or pcode = AT2KP Or pcode = PCF2KP Or pcode = CHECKSTRESSPCF _
            Or pcode = CHECKSTRESSIIPCF Or pcode = CHECKSTRESSNUKEPCF Or PrName = "CAEPIPE 3D+ PCF" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CADMATICSuite() As Boolean
        If pcode = CAD2KP Or pcode = HOTCLASHCADMATIC Or pcode = CHECKSTRESSCADMATIC Or pcode = CHECKSTRESSIICADMATIC Or _
        pcode = CHECKSTRESSNUKECADMATIC Or PrName = "CAEPIPE 3D+ CADMATIC" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function PDMSSuite() As Boolean
        If pcode = PDMS2KP Or pcode = HOTCLASHPDMS Or pcode = CHECKSTRESSPDMS Or pcode = CHECKSTRESSIIPDMS Or pcode = CHECKSTRESSNUKEPDMS _
        Or PrName = "CAEPIPE 3D+ PDMS" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function PDSSuite() As Boolean
        If pcode = PDS2KP Or pcode = CHECKSTRESSPDS Or pcode = CHECKSTRESSIIPDS Or pcode = CHECKSTRESSNUKEPDS Or PrName = "CAEPIPE 3D+ PDS" Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Reads all of product.ini, then takes lines by position. Indexes 1 to 6 have fixed prefixes
    ''' of 7, 15, 10, 9, 9 and 9 characters dropped, and index 0 is ignored. Fewer than seven lines,
    ''' or shorter lines, throw into main's handler. Handle 1 is also used by ReadInfoTxt and
    ''' MdbPath, so these reads must not overlap.
    ''' </summary>
    Public Function ReadProductIni()
        Dim str(), val As String
        Dim i As Integer = 0
        FileOpen(1, App & "\product.ini", OpenMode.Input)
        While Not EOF(1)
            val = LineInput(1)
            ReDim Preserve str(i)
            str(i) = val
            i += 1
        End While
        ProductDesc = str(1).Substring(7)
        ProductType = str(2).Substring(15)
        ProductVer = str(3).Substring(10)
        ' An empty vendor field leaves ProductVendor empty rather than producing a "(for  )"
        ' wrapper.
        If str(4).Substring(9) <> "" Then
            ProductVendor = "(for " & str(4).Substring(9) & " )"
        Else
            ProductVendor = ""
        End If
        ReadMe = str(5).Substring(9)
        SerialNo = str(6).Substring(9)
        FileClose(1)
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds a "[licenseserver]" header in any letter case and takes the following line as
    ''' masterserver, and a later header overrides an earlier one. The header must not be the last
    ''' line, because the extra LineInput would then read past end of file.
    ''' </summary>
    Public Sub ReadInfoTxt()
        Dim Input, str As String
        FileOpen(1, App & "\Info.txt", OpenMode.Input, OpenAccess.Read)
        Do While Not EOF(1)
            Input = LineInput(1)
            str = Input.ToLower
            If str.IndexOf("[licenseserver]") <> -1 Then
                masterserver = LineInput(1)
            End If
        Loop
        FileClose(1)

    End Sub
    <STAThread()> _
    Public Sub main()
        ' An empty culture name gives the invariant culture. Convert and CDbl parses in this
        ' thread then read a period as the decimal separator regardless of regional settings.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("")
        Try
            SupressUI = False
            ConvertPCFtoNF = False
            ReadInfoTxt()
            ReadProductIni()
            ' When LicenseServer is still Nothing or empty, VB string comparison treats it as ""
            ' and the SSTLM environment value is used.
            If LicenseServer = "" Then
                LicenseServer = Environ("SSTLM")
            End If
            ' Must precede InitProduct, which indexes arguments.
            arguments = GetCommandLineArgs()
            If Not InitProduct() Then Exit Sub
            ' Same condition as PCFSuite.
            If pcode = AT2KP Or pcode = CATIA2KP Or pcode = PCF2KP Or pcode = CHECKSTRESSPCF Or _
            pcode = CHECKSTRESSIIPCF Or pcode = CHECKSTRESSNUKEPCF Or PrName = "CAEPIPE 3D+ PCF" Then
                ConvertPCFtoNF = True
            End If
            ' "productkey" in any case only runs the license check and shows any error, then exits
            ' without opening the UI.
            If arguments(0).ToLower = "productkey" Then
                Dim rslt As String
                rslt = License.CheckLicense(product, pcode)
                If rslt.IndexOf("Error") <> TERM Then
                    MsgBox(rslt.Replace("Error, ", ""), MsgBoxStyle.Critical, Description)
                    Exit Sub
                End If

                Exit Sub
            ElseIf arguments(0) = "" And (IscheckSTRESS_HOTclash() Or IsCaepipe3D()) Then
                ShowError("Cannot Initialize Application")
                Exit Sub
            ElseIf arguments(0) <> "" And (IscheckSTRESS_HOTclash() Or IsCaepipe3D()) Then
                SupressUI = True
                Mainform._MainForm_Load(Nothing, Nothing)
                Mainform.txtPDNeuFile.Text = arguments(0)
                ' The output path is the input path lower-cased with its extension replaced, so
                ' C:\Run\Line1.txt becomes c:\run\line1.mbf.
                Mainform.txtKPNeuFile.Text = Path.ChangeExtension(arguments(0).ToLower, ".mbf")
                Mainform.cmbhanger.SelectedIndex = Convert.ToInt16(arguments(1)) - 1
                Mainform.cmbVert.SelectedIndex = Convert.ToInt16(arguments(2)) - 1
                Mainform.chkNodenumbers.Checked = True
                Mainform.txtStart.Text = arguments(3)
                Mainform.txtIncrement.Text = arguments(4)
                Mainform.rdbsupportMDB.Checked = Convert.ToBoolean(arguments(5))
                Mainform.rdbPIwithFL.Checked = Convert.ToBoolean(arguments(6))
                Mainform.rdbvalvetransfer.Checked = Convert.ToBoolean(arguments(7))
                Mainform.MinAncNode.Text = arguments(3)
                Mainform.DiaLimit.Text = arguments(8)
                ' An empty argument 8, as produced by doubled spaces, defaults to "0/0".
                If Mainform.DiaLimit.Text = "" Then
                    Mainform.DiaLimit.Text = "0/0"
                End If
                Mainform.rdbdesign.Checked = True

                Splash.ShowDialog()
                Exit Sub
            Else
                ' All remaining cases, including the standalone translators, open the splash
                ' dialog.
                Splash.ShowDialog()

            End If
        Catch ex As Exception
            ' Any exception from the startup steps is shown and also logged by ShowError.
            ShowError(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Must run after InitProduct because the MINANCHORNODE default calls the suite predicates.
    ''' Each database path falls back to App, or App\Materials for materials, when the value is
    ''' blank or not an existing directory.
    ''' </summary>
    Public Sub MdbPath()
        Dim ln As String
        Dim values() As String
        ' Each line with "=" is read as KEY=value. Keys are trimmed and case-insensitive, unknown
        ' keys and lines without "=" are ignored, and a later line for the same key overrides an
        ' earlier one.
        FileOpen(1, App & "\Config.ini", OpenMode.Input)
        While Not EOF(1)
            ln = LineInput(1)
            If ln.Contains("=") Then
                ' Only the text between the first and second "=" becomes the value, and anything
                ' after a second "=" is dropped. "CODE_DB=" yields an empty values(1), which is
                ' handled as blank.
                values = ln.Split("=")
                Select Case values(0).Trim.ToUpper
                    Case "MATERIALS_DB"
                        If values(1).Trim = "" Then
                            DataBase.MaterialPath = App & "\Materials"
                        Else
                            DataBase.MaterialPath = values(1).Trim
                        End If
                        If Not Directory.Exists(DataBase.MaterialPath) Then
                            DataBase.MaterialPath = App & "\Materials"
                        End If
                    Case "CODE_DB"
                        If values(1).Trim = "" Then
                            DataBase.SecPropPath = App
                        Else
                            DataBase.SecPropPath = values(1).Trim
                        End If
                        If Not Directory.Exists(DataBase.SecPropPath) Then
                            DataBase.SecPropPath = App
                        End If
                    Case "SUPPORT_DB"
                        If values(1).Trim = "" Then
                            DataBase.SupportPath = App
                        Else
                            DataBase.SupportPath = values(1).Trim
                        End If
                        If Not Directory.Exists(DataBase.SupportPath) Then
                            DataBase.SupportPath = App
                        End If
                    ' A blank value gives 10 for the three listed suites and 901 otherwise,
                    ' assigned to Text through implicit conversion. Non-blank text is copied
                    ' without numeric validation.
                    Case "MINANCHORNODE"
                        If values(1).Trim = "" Then
                            If PCFSuite() Or CADMATICSuite() Or PDMSSuite() Then
                                Mainform.MinAncNode.Text = 10
                            Else
                                Mainform.MinAncNode.Text = 901
                            End If
                        Else
                            Mainform.MinAncNode.Text = values(1).Trim
                        End If
                End Select
            End If

        End While
        FileClose(1)
    End Sub
End Module
