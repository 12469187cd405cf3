' Runs a file conversion from a window: the user picks a neutral file, or PCF files that
' PCF2PDN.exe first turns into a neutral file, plus an output .mbf path. btnTransfer_Click then
' checks the license and runs stages that validate the form, optionally convert, read the neutral
' file, translate it and write the .mbf, then may launch an external tool on the result. Each
' stage returns a Boolean, and the run stops at the first False with the progress bar reset. The
' stages share module-level state (Findex, the element and node arrays, DefaultCode, SpGravity,
' LogFilename), so they only work in that order. Other handlers keep the output name in step with
' the input and drive the help, log and activation tabs.
Option Strict Off
Imports System.IO

Public Class _MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One _Install instance serves every license-activation button and the activation tab, so its
    ''' state lasts as long as the form.
    ''' </summary>
    Dim LicInst As New _Install

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    Private Sub InfoBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoBtn.Click
        ' Picks the manual by edition: the three CAEPIPE3D predicates come first, then the two
        ' checkSTRESS ones. Any other edition gets PD2CAEPIPE.pdf from the same manuals folder.
        If IsCaepipe3D() = True Or _
                IsCaepipe3DPCF() = True Or _
                IsCaepipe3DPDS = True Then
            System.Diagnostics.Process.Start(App + "\manuals\" + "CAEPIPE3D.pdf")
        ElseIf IscheckSTRESSPCF = True Or _
                IscheckSTRESSPDS() = True Then
            System.Diagnostics.Process.Start(App + "\manuals\" + "checkSTRESS.pdf")
        Else
            System.Diagnostics.Process.Start(App + "\manuals\" + "PD2CAEPIPE.pdf")
        End If
    End Sub
#Region "Procedures for Running REDATuM or CAEPIPE"
    Private Sub RunProduct()
    End Sub
    Public Sub btnTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransfer.Click
        'First check for License information
        Dim strVal As String
        Dim ret As Boolean

        ' The license reply is a string. A failure is signalled by the word "Error" anywhere in
        ' it. For example "Error, License expired" is shown as "License expired".
        strVal = License.CheckLicense(product, pcode)
        If strVal.IndexOf("Error") <> -1 Then
            'Check for Error condition
            Call MsgBox(strVal.Replace("Error, ", ""), MsgBoxStyle.Critical, Description)
            Exit Sub
        End If
        ' A False from DecodeRetVal ends the run with no message from this method.
        ret = License.DecodeRetVal(strVal) 'Decode the return value to process

        If ret = False Then
            Exit Sub
        End If

        'Initialise the license level and converter file structure.
        Call Initialise()

        'Validates user input
        If ValidateInput() = False Then
            Exit Sub
        End If

        ' PCF mode adds a conversion stage. On success it sets txtPDNeuFile to the generated .n
        ' file, which ReadNeutralFile then opens.
        If ConvertPCFtoNF = True Then
            If PCF2NFileConv() = False Then
                ' Each failing stage puts the bar back to its minimum of 1, which ValidateInput
                ' set.
                ProgressBar.Value = 1
                Exit Sub
            End If
        End If

        'Reads Neutral file to the NeutralTypeFile structure.
        If ReadNeutralFile() = False Then
            ProgressBar.Value = 1
            Exit Sub
        End If

        'Translate Neutral file and Fill CAEPIPE Data Type arrays.
        If Process() = False Then
            ProgressBar.Value = 1
            Exit Sub
        End If

        'Write CAEPIPE .mbf file.
        If WritembfFile() = False Then
            ProgressBar.Value = 1
            Exit Sub
        End If

        ' Suppressed mode shows no log or message. The HOTclash editions go to HotClash; otherwise
        ' the tool is picked by the CAEPIPE3D flag.
        If SupressUI = True Then
            ' In suppressed mode the tool is launched even for editions that the visible branch
            ' below treats as plain transfers. These fall to CheckStress when IsCaepipe3D is
            ' false.
            If pcode = HOTCLASHPDMS Or pcode = HOTCLASHCADMATIC Then
                HotClash()
            Else
                If IsCaepipe3D() Then
                    CAEPIPE3D()
                Else
                    CheckStress()
                End If
            End If

        Else
            If IscheckSTRESSPCF = True Or _
                    IscheckSTRESSPDS() = True Then
                ' The tool runs before the log is shown, so LogRpt shows the log file as it stands
                ' after the tool exits. An empty log leaves the Report tab disabled and the
                ' progress bar where it was.
                CheckStress()
                If FileLen(LogFilename) <> 0 Then
                    Report.Enabled = True
                    LogRpt.LoadFile(General.LogFilename, RichTextBoxStreamType.PlainText)
                    LogRpt.WordWrap = True
                    LogRpt.ForeColor = Color.Indigo
                    ' Tab 4 is selected so the loaded log is in view.
                    TabControl1.SelectedIndex = 4
                    ProgressBar.Value = 1
                End If
            ElseIf IsCaepipe3DPCF() = True Or _
                    IsCaepipe3DPDS = True Then
                CAEPIPE3D()
                If FileLen(LogFilename) <> 0 Then
                    Report.Enabled = True
                    LogRpt.LoadFile(General.LogFilename, RichTextBoxStreamType.PlainText)
                    LogRpt.WordWrap = True
                    LogRpt.ForeColor = Color.Indigo
                    TabControl1.SelectedIndex = 4
                    ProgressBar.Value = 1
                End If
            Else
                ' Editions with no external tool only show the log, if it has content, and a
                ' success message.
                If SupressUI = False Then
                    If FileLen(General.LogFilename) <> 0 Then
                        Report.Enabled = True
                        LogRpt.LoadFile(General.LogFilename, RichTextBoxStreamType.PlainText)
                        LogRpt.WordWrap = True
                        LogRpt.ForeColor = Color.Indigo
                        TabControl1.SelectedIndex = 4
                    End If
                    ShowMessage("Transferred Successfully.")
                    ProgressBar.Value = 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Launches CheckStress.exe from the application folder on the .mbf file. If the executable is
    ''' absent, nothing happens and no file is removed.
    ''' </summary>
    Private Sub CheckStress()
        Dim CheckStressPath, CAEPIPEMdlFilepath, CAEPIPERepFilepath As String

        CheckStressPath = General.App & "\CheckStress.exe"

        ' The .mod and .res names come from the lowercased .mbf path, so "C:\Jobs\Line1.MBF" gives
        ' "c:\jobs\line1.mod" and "c:\jobs\line1.res". A path with no ".mbf" yields the same path
        ' unchanged.
        CAEPIPEMdlFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".mod")
        CAEPIPERepFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".res")

        If File.Exists(CheckStressPath) = True Then
            ' Shell waits for the tool to exit (third argument True), so the form stays hidden for
            ' the whole run.
            Me.Hide()
            Call Shell("""" & CheckStressPath & """ """ & txtKPNeuFile.Text & """", AppWinStyle.NormalFocus, True)
            Me.Show()
            ' The neutral file is deleted for every edition except PDS, and before the KeepFiles
            ' check, so keeping files does not keep it.
            If IscheckSTRESSPDS() = False Then
                Kill(txtPDNeuFile.Text)
            End If
            ' KeepFiles is compared case-insensitively. Any value other than "yes" removes the
            ' .mod and .res files.
            If LCase(General.KeepFiles) = "yes" Then
                Exit Sub
            End If

            If File.Exists(CAEPIPEMdlFilepath) = True Then
                Kill(CAEPIPEMdlFilepath)
            End If
            If File.Exists(CAEPIPERepFilepath) = True Then
                Kill(CAEPIPERepFilepath)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same launch-and-clean-up sequence as CheckStress, except that the neutral file is never
    ''' deleted here.
    ''' </summary>
    Private Sub CAEPIPE3D()
        Dim CAEPIPE3DPath, CAEPIPE3DMdlFilepath, CAEPIPE3DRepFilepath As String

        CAEPIPE3DPath = General.App & "\CAEPIPE3D.exe"

        CAEPIPE3DMdlFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".mod")
        CAEPIPE3DRepFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".res")

        If File.Exists(CAEPIPE3DPath) = True Then
            Me.Hide()
            Call Shell("""" & CAEPIPE3DPath & """ """ & txtKPNeuFile.Text & """", AppWinStyle.NormalFocus, True)
            Me.Show()

            If LCase(General.KeepFiles) = "yes" Then
                Exit Sub
            End If

            If File.Exists(CAEPIPE3DMdlFilepath) = True Then
                Kill(CAEPIPE3DMdlFilepath)
            End If
            If File.Exists(CAEPIPE3DRepFilepath) = True Then
                Kill(CAEPIPE3DRepFilepath)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Unlike the other launchers, this one does not hide the form, always deletes the neutral
    ''' file, and ignores KeepFiles.
    ''' </summary>
    Private Sub HotClash()
        Dim HotClashPath, CAEPIPEMdlFilepath, CAEPIPERepFilepath As String

        HotClashPath = General.App & "\HotClash.exe"

        CAEPIPEMdlFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".mod")
        CAEPIPERepFilepath = Replace(LCase(txtKPNeuFile.Text), ".mbf", ".res")

        If File.Exists(HotClashPath) = True Then
            ' The command line is the quoted executable followed by the quoted .mbf path, and
            ' Shell blocks until the tool exits.
            Call Shell("""" & HotClashPath & """ """ & txtKPNeuFile.Text & """", AppWinStyle.NormalFocus, True)
            Kill(txtPDNeuFile.Text)
            If File.Exists(CAEPIPEMdlFilepath) = True Then
                Kill(CAEPIPEMdlFilepath)
            End If
            If File.Exists(CAEPIPERepFilepath) = True Then
                Kill(CAEPIPERepFilepath)
            End If
        End If

    End Sub

    'Execute PCF2PDN conversion
    Private Function PCF2NFileConv() As Boolean
        'prepares the neutral file for processing - PCF to Neutral file conversion
        Dim Execute, FullPath, TmpFilename, GrpName As String
        ' inx numbers the temporary list file and findex the empty .n file, both from FreeFile, so
        ' the two handles never collide.
        Dim inx, indx, findex As Integer
        Dim NFile As _File
        NFile = New _File
        Try
            'write the PCF list to the temp file to pass on to commandline arguments
            PCFRanFName = txtKPNeuFile.Text
            'get the file name w/o path
            GrpName = txtKPNeuFile.Text.Substring(txtKPNeuFile.Text.LastIndexOf("\"))
            ' When the output text holds a space, it is first cut at the first space, and the
            ' folder is then taken from what remains before the last backslash.
            indx = txtKPNeuFile.Text.Trim.IndexOf(" ")
            If indx <> -1 Then
                PCFRanFName = PCFRanFName.Substring(0, indx)
            End If
            indx = PCFRanFName.LastIndexOf("\")
            PCFRanFName = PCFRanFName.Substring(0, indx)
            PCFRanFName = PCFRanFName + GrpName.Replace(".mbf", ".tmp")
            inx = FreeFile()

            PCFFile.FileName = PCFRanFName
            PCFFile.OpenFileforWriting(inx)
            ' btnNeubrow_Click adds items only when several PCF files were picked. A single pick
            ' lives only in the combo text, so it is written from there instead.
            If cmbPCFFpath.Items.Count = 0 Then 'only 1 PCF file is selected
                PCFFile.PCFWrite(inx, cmbPCFFpath.Text)
            End If
            For index As Integer = 0 To cmbPCFFpath.Items.Count - 1
                'write the path
                PCFFile.PCFWrite(inx, cmbPCFFpath.Items(index))
            Next
            PCFFile.CloseFile(inx)

            ' The .n name comes from the lowercased output path, so "C:\Jobs\Line1.MBF" gives
            ' "c:\jobs\line1.n".
            TmpFilename = txtKPNeuFile.Text.ToLower.Replace(".mbf", ".n")

            If File.Exists(TmpFilename) = True Then
                File.Delete(TmpFilename)
            End If
            ' An empty .n file is created first because GetShortPath needs an existing file to
            ' read its short name.
            findex = FreeFile()
            NFile.FileName = TmpFilename
            NFile.OpenFileforWriting(findex) 'to create a new file
            NFile.CloseFile(findex)

            If File.Exists(TmpFilename) = False Then
                Return False
            End If

            Execute = """" & App & "\PCF2PDN.exe"" "
            'get short filename
            FullPath = """" & PCFFile.FileName & """ """ & GetShortPath(TmpFilename) & """ " & SpGravity
            'run the filters
            Call Shell(Execute & FullPath, AppWinStyle.NormalFocus, True)
            ' The list file is only needed while the converter runs, and Shell has already waited
            ' for it to exit.
            File.Delete(PCFFile.FileName)

            ' A .n file still empty after the converter exits counts as a failed conversion.
            If FileLen(TmpFilename) = 0 Then
                Return False
            Else
                txtPDNeuFile.Text = TmpFilename
            End If
        Catch ex As Exception
            ' On any exception the temporary list file is removed if it was created, and the stage
            ' fails.
            ShowError(ex.Message)
            If File.Exists(PCFFile.FileName) Then File.Delete(PCFFile.FileName)
            Return False
        End Try

        Return True
    End Function
#End Region
#Region "Procedures for Reading, Translating and Writing files"
    'Procedure to Read neutral file to structure
    Private Function ReadNeutralFile() As Boolean
        'opens the neutral file and assigns to the class
        Dim result As Boolean
        Dim sizeoffile As Long

        ' Findex is shared with WritembfFile. Each stage takes a fresh number from FreeFile before
        ' opening.
        Findex = FreeFile() 'Gets free file number
        'opens the neutral file and reads into memory
        NeutralFile.FileName = txtPDNeuFile.Text 'Associates the file name 
        result = NeutralFile.OpenFileforReading(Findex)
        If result = False Then
            Return False
        End If

        'gets the neutral file details
        sizeoffile = NeutralFile.CheckFileSize()
        ' An empty file is reported and closed here, before any parsing.
        If sizeoffile = 0 Then
            ShowError("Selected Plant Design Neutral File is Empty. Check the Neutral File.")
            NeutralFile.CloseFile(Findex) 'to close the file
            Return False
        End If

        'Reads Neutral file to the NeutralTypeFile structure.
        result = NeuFile.Read()
        ' Every exit after a successful open closes the neutral file. Read failures are also
        ' written to the log file.
        If result = False Then
            NeutralFile.CloseFile(Findex) 'to close the file
            WriteKPFile.WriteLogFile()
            Return False
        End If

        ' The piping-code choice runs after the read because CheckCode looks at pipingCodeArr.
        result = SelectPipingCode()
        If result = False Then
            NeutralFile.CloseFile(Findex) 'close the neutral file, so that it can be re-opened for writing.

            WriteKPFile.WriteLogFile()
            Return False
        End If

        'close the Neutral file
        NeutralFile.CloseFile(Findex) 'close the neutral file, so that it can be re opened for writing.

        ' On success ReadNeutralFile, like ValidateInput, Process and WritembfFile, advances the
        ' progress bar one step.
        ProgressBar.PerformStep()
        Return True

    End Function
    'Procedure to process the Neutral File structure
    Private Function Process() As Boolean
        Dim result As Boolean
        ' Units are assigned before the database opens and before element processing.
        Call AssignUnits() 'to load the units of measure to the files.

        ' process begins here.
        result = DataBase.Open() 'Loads the user options
        ' If the database fails to open, the log is written and the stage fails. Close is not
        ' called, because nothing was opened.
        If result = False Then
            WriteKPFile.WriteLogFile()
            Return False
        End If

        result = KPProcess.ProcessElement()  'performs neutral file to CAEPIPE conversion

        If result = False Then
            WriteKPFile.WriteLogFile()
            ' The database is closed on both the failure and the success path once it has been
            ' opened.
            DataBase.Close() 'closes the data base connection.
            Return False
        End If

        DataBase.Close() 'closes the data base connection.

        ProgressBar.PerformStep()
        Return True
    End Function

    Private Function WritembfFile() As Boolean
        'writes to the caepipe binary file.
        Dim result As Boolean

        ' Reuses the shared Findex field for the output file handle.
        Findex = FreeFile() 'Gets free file number
        'Open the output file in write mode.
        KPfile.FileName = txtKPNeuFile.Text()

        result = KPfile.OpenFileforWriting(Findex)

        If result = False Then
            Return False
        End If

        ' On a failed write, the output file is closed, the log written and the shared arrays
        ' cleared before returning False.
        result = WriteKPFile.write() 'writes the output file
        If result = False Then
            KPfile.CloseFile(Findex) 'close the output file.
            WriteKPFile.WriteLogFile()
            ' The shared arrays are released after writing whether or not the write succeeded.
            ' They are not released only when the output file fails to open.
            DeleteGlobalVAr() 'to unload value in global variable
            Return False
        End If

        KPfile.CloseFile(Findex) 'close the output file.

        DeleteGlobalVAr() 'to unload value in global variable

        ProgressBar.PerformStep()
        Return True
    End Function
#End Region
#Region "GUI processes and Validations done"
    ''' <summary>
    ''' Checks the form fields in a fixed order, returns False at the first problem, and on success
    ''' copies the options into module-level settings used by later stages.
    ''' </summary>
    Public Function ValidateInput() As Boolean
        'Validate the GUI inputs
        ProgressBar.Minimum = 1
        ' The bar runs from 1 to 4 in steps of 1, and each stage that succeeds calls PerformStep.
        ProgressBar.Maximum = 4
        ProgressBar.Value = 1
        ProgressBar.Step = 1

        ' A missing input reopens the file picker. That picker also clears the output name, so a
        ' new one is derived from the pick.
        If txtPDNeuFile.Text = "" Then
            If Not ConvertPCFtoNF Then
                ShowWarning("Select Plant Design Neutral File and Proceed...")
                btnNeubrow_Click(Nothing, Nothing)
                Return False
            End If
        End If

        If ConvertPCFtoNF Then
            If cmbPCFFpath.Text = "" Then
                ShowWarning("Select PCF File(s) and Proceed...")
                btnNeubrow_Click(Nothing, Nothing)
                Return False
            End If
        End If

        If txtKPNeuFile.Text = "" Then
            ShowWarning("Enter CAEPIPE Model Batch File and Proceed...")
            Return False
        End If

        ' In PCF mode the neutral file does not exist yet, so only the folder of the output is
        ' checked.
        If Not File.Exists(txtPDNeuFile.Text()) And Not ConvertPCFtoNF Then
            ShowWarning("Plant Design Neutral File does not exist.")
            Return False
        End If
        ' Only the folder must exist. The .mbf itself is created by WritembfFile. A name without a
        ' folder names none.
        If Not Directory.Exists(txtKPNeuFile.Text.Substring(0, Math.Max(txtKPNeuFile.Text.LastIndexOf("\"), 0))) Then
            ShowWarning("CAEPIPE Model Batch File does not exist.")
            Return False
        End If
        ' The extension is added after the folder check. "C:\Jobs\Line1" becomes
        ' "C:\Jobs\Line1.mbf".
        If Not txtKPNeuFile.Text.ToLower.EndsWith(".mbf") Then
            txtKPNeuFile.Text += ".mbf"
        End If

        If MinAncNode.Enabled Then
            If Not IsNumeric(MinAncNode.Text()) Then
                ShowWarning("Invalid Entry. Min. Anchor Node number should be a Numeric value.")
                Return False
            End If
        End If

        If DiaLimit.Enabled Then
            If DiaLimit.Text = "" Then
                ShowWarning("Invalid Entry. Diameter limit for processing elements cannot be null")
                Return False
            Else
                Dim temp() As String
                ' The limit must be two numbers joined by "/". "150/6" splits into "150" and "6".
                ' "150" alone has upper bound 0 and fails the format check. Parts after a second
                ' "/" are not checked.
                temp = DiaLimit.Text.Split("/"c)
                If temp.GetUpperBound(0) < 1 Then
                    ShowWarning("Invalid Entry. Diameter values should be in 'mm/in' format.")
                    Return False
                Else
                    If Not IsNumeric(temp(0)) Or Not IsNumeric(temp(1)) Then
                        ShowWarning("Invalid Entry. Diameter values for processing elements should be a numeric value")
                        Return False
                    End If
                End If
            End If
        End If

        If chkNodenumbers.Checked Then 'only for manual selection, but win param for resequencephase
            If Not IsNumeric(txtStart.Text) Then
                ShowWarning("Invalid Entry. Starting Node number should be a Numeric value.")
                Return False
            End If
            If Not IsNumeric(txtIncrement.Text) Then
                ShowWarning("Invalid Entry. Node Increment should be a Numeric value.")
                Return False
            End If
            StartNode = CType(txtStart.Text(), Integer)
            NodeIncrement = CType(txtIncrement.Text, Integer)
            ' 99999 itself is accepted, since only values above it are rejected.
            If StartNode > 99999 Then
                ShowWarning("Invalid Entry. Staring Node number should be < 99999.")
                Return False
            End If
            If NodeIncrement > 99999 Then
                ShowWarning("Invalid Entry. Node Increment should be < 99999.")
                Return False
            End If
        End If

        ' Specific gravity is needed for PCF conversion, where it is passed to the converter, and
        ' for the PDS edition. 0 is allowed and negatives are rejected.
        If ConvertPCFtoNF Or IsCaepipe3DPDS Then
            If txtSpGravity.Text = "" Then
                ShowWarning("Enter the Specific gravity value and proceed.")
                Return False
            End If
            If Not IsNumeric(txtSpGravity.Text) Then
                ShowWarning("Specific Gravity should be a Numeric value.")
                Return False
            End If
            SpGravity = Convert.ToDouble(txtSpGravity.Text)
            If SpGravity < 0 Then
                ShowWarning("Specific gravity value should be >= 0.0 ")
                Return False
            End If
        End If

        ' The hanger choice is stored as its list position, and the vertical axis as the first
        ' character of the selected item.
        DefaultHanger = CType(cmbhanger.SelectedIndex, Byte)
        VerticalAxis = CType(cmbVert.SelectedItem, Char)
        UseSupportMDB = rdbsupportMDB.Checked
        FlanTranfr = rdbPIwithFL.Checked
        ValveTranfr = rdbvalvetransfer.Checked
        ' ModifiedCode is true once btnmodify, or a failed CheckCode, has enabled the code list.
        ' SelectPipingCode then uses the user's choice.
        ModifiedCode = cmbcode.Enabled
        DesignCond = rdbdesign.Checked
        ReArrangeNode = chkNodenumbers.Checked
        ' Only ".MBF" and ".mbf" are swapped, so "C:\Jobs\Line1.mbf" gives the log
        ' "C:\Jobs\Line1.log".
        LogFilename = txtKPNeuFile.Text.Replace(".MBF", ".log").Replace(".mbf", ".log")
        MinAnchorNode = CType(MinAncNode.Text, Integer)

        ProgressBar.PerformStep()
        Return True
    End Function

    Private Sub btnNeubrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNeubrow.Click
        ' Clearing the output first lets txtKPNeuFileFill derive a new name from the chosen input.
        txtKPNeuFile.Text = ""
        If ConvertPCFtoNF = True Then
            ' Items are cleared before the dialog, so a single pick leaves the list empty.
            ' PCF2NFileConv relies on that to tell one file from many.
            cmbPCFFpath.Items.Clear()
            PdNFilePath.Multiselect = True
            PdNFilePath.Filter = "Neutral File(.pcf) | *.pcf"
            PdNFilePath.ShowDialog()
            If Not PdNFilePath.FileNames.Length = 0 Then
                If PdNFilePath.FileNames.Length = 1 Then
                    cmbPCFFpath.Text = PdNFilePath.FileName
                End If
                ' With several files, all go into the list and the last one is shown as the combo
                ' text.
                If PdNFilePath.FileNames.Length > 1 Then
                    For index As Integer = 0 To PdNFilePath.FileNames.Length - 1
                        cmbPCFFpath.Items.Add(PdNFilePath.FileNames(index))
                    Next
                    cmbPCFFpath.Text = PdNFilePath.FileNames(PdNFilePath.FileNames.Length - 1)
                End If
            End If
            txtKPNeuFileFill()
        Else
            PdNFilePath.Filter = "Neutral File(.n) | *.n"
            PdNFilePath.ShowDialog()
            ' A cancelled dialog returns an empty name, which leaves the current path in place.
            If PdNFilePath.FileName <> "" Then
                txtPDNeuFile.Text = PdNFilePath.FileName
            End If
            txtKPNeuFileFill()
        End If

    End Sub
    Private Sub txtPDNeuFile_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPDNeuFile.Leave
        If ConvertPCFtoNF = True Then
            ' In PCF mode ".pcf" is added only when exactly one file was picked and ".pcf" appears
            ' nowhere in the text.
            If PdNFilePath.FileNames.Length = 1 And txtPDNeuFile.Text.ToLower.IndexOf(".pcf") = -1 Then
                txtPDNeuFile.Text += ".pcf"
            End If
        Else
            ' ".n" is added only when it appears nowhere in a non-empty text, so "line1" becomes
            ' "line1.n".
            If txtPDNeuFile.Text.ToLower.IndexOf(".n") = -1 And txtPDNeuFile.Text <> "" Then
                txtPDNeuFile.Text += ".n"
            End If
        End If
    End Sub
    Private Sub cmbPCFFpath_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        If cmbPCFFpath.Text <> "" And cmbPCFFpath.Text.ToLower.IndexOf(".pcf") = -1 Then
            cmbPCFFpath.Text += ".pcf"
        End If
    End Sub
    Private Sub txtKPNeuFile_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKPNeuFile.Leave
        If ConvertPCFtoNF = True Then
            ' With a single PCF pick and an empty output, the output takes the lowercased input
            ' path with its extension changed to ".mbf".
            If PdNFilePath.FileNames.Length = 1 And txtKPNeuFile.Text = "" Then
                txtKPNeuFile.Text = Path.ChangeExtension(txtPDNeuFile.Text.ToLower, ".mbf")
            End If
        Else
            If txtKPNeuFile.Text.ToLower.IndexOf(".mbf") = -1 And txtKPNeuFile.Text <> "" Then
                txtKPNeuFile.Text += ".mbf"
            End If
        End If
    End Sub

    Private Sub btnKPbrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKPbrow.Click
        CAEPIPENeuFilePath.Filter = "Caepipe File(.mbf) | *.mbf"
        CAEPIPENeuFilePath.ShowDialog()
        If CAEPIPENeuFilePath.FileName <> "" Then
            txtKPNeuFile.Text = CAEPIPENeuFilePath.FileName
        End If
    End Sub
    ''' <summary>
    ''' Derives the output name only when the user has not already entered one.
    ''' </summary>
    Private Sub txtKPNeuFileFill()
        If txtKPNeuFile.Text = "" Then
            If ConvertPCFtoNF Then
                ' Only ".pcf" and ".PCF" are swapped, so "C:\Jobs\Line1.PCF" gives
                ' "C:\Jobs\Line1.mbf".
                txtKPNeuFile.Text = cmbPCFFpath.Text.Replace(".pcf", ".mbf").Replace(".PCF", ".mbf")
            Else
                txtKPNeuFile.Text = Path.ChangeExtension(txtPDNeuFile.Text, ".mbf")
            End If
        End If

    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        txtPDNeuFile.Text = ""
        txtKPNeuFile.Text = ""
        Me.Close()
        ' The license is released after the form is closed.
        ReleaseLicense()
    End Sub
    Private Sub btnmodify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmodify.Click
        ' Enabling the list switches SelectPipingCode, through ModifiedCode, to the user's choice
        ' instead of the code read from the file.
        cmbcode.Enabled = True
    End Sub

    ''' <summary>
    ''' Drops the shared element, node, load and output arrays, so the next run starts with none of
    ''' this run's data.
    ''' </summary>
    Public Sub DeleteGlobalVAr()
        'to unload variables
        element = Nothing
        Loads = Nothing
        Nodes = Nothing
        commentsArr = Nothing
        pipingCodeArr = Nothing
        NodesArr = Nothing
        KPElement = Nothing
        KPDataType = Nothing
        KPMaterial = Nothing
        KPMatDetail = Nothing
        KPSection = Nothing
        KPLoads = Nothing
        SupportNodeNums = Nothing
        IntConElemInx = Nothing
        ElemInxArr = Nothing
    End Sub

#End Region
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closing the form by any route releases the license.
        ReleaseLicense()
    End Sub

    Public Function SelectPipingCode() As Boolean
        'Check if Piping code is legal or not and confirm with the user
        If ModifiedCode = False Then
            If CheckCode() = False Then
                Return False
            End If
        Else
            ' Index 0 of the list is the "Select" placeholder added at load.
            If cmbcode.Text = "Select" Then
                ShowMessage("Select Piping Code and Proceed.")
                Return False
            End If
            ' List position i holds AllPDCodes(i), so AllKPCodes(i) is the matching output code.
            ' The two arrays are parallel.
            DefaultCode = AllKPCodes(cmbcode.SelectedIndex)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Looks up the piping code read from the neutral file in AllPDCodes and sets DefaultCode from
    ''' the parallel AllKPCodes.
    ''' </summary>
    Private Function CheckCode() As Boolean
        Dim Index As Integer
        If pipingCodeArr.GetUpperBound(0) >= 3 Then
            ' With at least four entries, the combined form is tried first. For example "abc" and
            ' "d" give "ABC(D)". Array.IndexOf matches exactly, so list entries must be uppercase
            ' to be found.
            Index = Array.IndexOf(AllPDCodes, pipingCodeArr(2).ToUpper & "(" & pipingCodeArr(3).ToUpper & ")")
            If Index <> -1 Then
                DefaultCode = AllKPCodes(Index)
                Return True
            End If
        End If
        ' Falls back to entry 2 alone, uppercased.
        Index = Array.IndexOf(AllPDCodes, pipingCodeArr(2).ToUpper)
        If Index <> -1 Then
            DefaultCode = AllKPCodes(Index)
            Return True
        Else
            ShowError("Piping Code '" & pipingCodeArr(2) & If(pipingCodeArr.GetUpperBound(0) >= 3, "(" & pipingCodeArr(3) & ")", "") & "' is not available. Select Piping Code and Proceed.")
            ' An unknown code enables the list so the user can pick one and run again, this time
            ' through the ModifiedCode path.
            cmbcode.Enabled = True
            Return False
        End If
    End Function

    Private Sub chkNodenumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNodenumbers.CheckedChanged
        If chkNodenumbers.Checked Then
            txtStart.Enabled = True
            txtIncrement.Enabled = True
        End If
        If chkNodenumbers.Checked = False Then
            txtStart.Enabled = False
            txtIncrement.Enabled = False
            ' Unchecking restores the default start and increment of 10.
            txtStart.Text = 10
            txtIncrement.Text = 10
        End If
    End Sub
    ''' <summary>
    ''' Builds the short (8.3) form of a path with the COM Scripting.FileSystemObject. GetFile needs
    ''' the file to exist.
    ''' </summary>
    Public Function GetShortPath(ByVal SourcePath As String) As String
        Dim fs As Scripting.FileSystemObject
        Dim f, p As Object
        Dim Strg As String
        Dim FPath As String
        fs = New Scripting.FileSystemObject
        f = fs.GetFile(SourcePath)
        Strg = f.shortname
        ' Mid is 1-based and takes LastIndexOf characters, so "C:\Jobs\line1.n" gives the folder
        ' "C:\Jobs" without its trailing backslash.
        FPath = Mid(SourcePath, 1, SourcePath.LastIndexOf("\"))
        p = fs.GetFolder(FPath)
        Return p.shortpath & "\" & Strg

    End Function
    ''' <summary>
    ''' The lowercased base name, e.g. "C:\Jobs\Line1.mbf" gives "line1".
    ''' </summary>
    Public Function GetBaseName(ByVal SourcePath As String) As String
        Dim fs As Scripting.FileSystemObject
        fs = New Scripting.FileSystemObject
        ' FileSystemObject.GetBaseName drops the folder and the last extension before lowercasing.
        Return fs.GetBaseName(SourcePath).ToLower
    End Function

    Public Sub _MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' MdbPath runs first, before DataBase.ShowCodes fills AllPDCodes further down.
        Call MdbPath()
        'to clear the filenames if CAEPIPE is not called from Check-stress

        If IscheckSTRESS_HOTclash() = False And IsCaepipe3D() = False Then
            txtPDNeuFile.Text = ""
            txtKPNeuFile.Text = ""
        End If

        LogRpt.Clear()
        Me.Text = Description
        ' PCF mode swaps the neutral-file box for the multi-file combo and shows the
        ' specific-gravity field, defaulting to 1.0.
        If ConvertPCFtoNF = True Then 'a run time paramter
            lblNeuFile.Text = "Select PCF File(s)"
            txtPDNeuFile.Visible = False
            cmbPCFFpath.Visible = True
            cmbPCFFpath.Text = ""
            cmbPCFFpath.Items.Clear()
            lblSpGvity.Visible = True
            txtSpGravity.Visible = True
            txtSpGravity.Text = 1.0
            ProgressBar.Value = 1
        End If
        ' The PDS edition also needs specific gravity, which matches the check in ValidateInput.
        If IsCaepipe3DPDS() = True Then
            lblSpGvity.Visible = True
            txtSpGravity.Visible = True
            txtSpGravity.Text = 1.0
        End If

        cmbVert.SelectedIndex = 1
        cmbhanger.SelectedIndex = 0
        rdbdesign.Checked = True
        rdbsupportMDB.Checked = True
        chkNodenumbers.Checked = False
        txtStart.Text = 10
        txtIncrement.Text = 10
        txtStart.Enabled = False
        txtIncrement.Enabled = False
        rdbvalvetransfer.Checked = True
        rdbPIwithFL.Checked = True

        Call DataBase.ShowCodes() 'to get Plant Design Piping Code List
        cmbcode.Items.Clear()
        cmbcode.Items.Add("Select")
        ' The loop starts at 1, so AllPDCodes(0) never appears in the list. This keeps list
        ' position i equal to array index i.
        For index As Byte = 1 To AllPDCodes.GetUpperBound(0)
            cmbcode.Items.Add(AllPDCodes(index))
        Next
        cmbcode.SelectedIndex = 0
        ' The list stays disabled until btnmodify or a failed CheckCode enables it.
        cmbcode.Enabled = False

        ProdName.Text = PrName
        Report.Enabled = False
        ShowDtlBtn.Visible = False
        SendMailBtn.Visible = False
        lblTitle.Text = Description
        PrdctVer.Text = ProductType & " " & ProductVer
        SrNo.Text = "Serial No: " & SerialNo
        SSTLMSvr.Text = "SSTLM Server: " & LicenseServer

        RunTip.SetToolTip(btnTransfer, "You may experience a slight pause after Run is clicked")
        TechSupport.SetToolTip(TechSupp, "mail to: support@vendor.example")

    End Sub


    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        'Called while switching between tabs
        Select Case TabControl1.SelectedIndex
            ' The activation tab refreshes the key button state and runs the activation step each
            ' time it is shown.
            Case 2
                AKey_changed()
                LicInst.LicAcivation()
            Case 1
                'print a bold line with font size 11
                Dim index As Integer
                ' The help text is read as lines, then the box is cleared and rebuilt with
                ' formatting.
                Dim getstring() As String = hlpbox.Lines()
                Dim str1 As String
                Dim str2() As String

                hlpbox.Clear()
                For index = 0 To getstring.GetUpperBound(0)
                    str1 = getstring(index)
                    If index = 0 Then
                        ' Only the first line gets the larger 11-point bold heading.
                        Call printbold(str1, 11)
                    Else
                        If str1 = "" Then
                            hlpbox.AppendText(vbCrLf & vbCrLf) 'retain two blank lines
                        Else
                            ' Each line splits at its first "-" only. "Run - starts it" shows "Run
                            ' " in bold and "- starts it" in regular type, with the dash put back.
                            str2 = str1.Split(New Char() {"-"c}, 2)
                            Call printbold(str2(0), 9.5)
                            If str2.Length > 1 Then Call printregular("-" + str2(1))

                        End If

                    End If
                Next

        End Select
    End Sub

    Private Sub printbold(ByVal Boldstr As String, ByVal size As Single)
        hlpbox.SelectionColor = Color.Black
        hlpbox.SelectionFont = New Font("calibri", size, FontStyle.Bold)
        ' Assigning SelectedText inserts at the caret with the font just set on the selection.
        hlpbox.SelectedText = Boldstr
    End Sub
    Private Sub printregular(ByVal Normalstr As String)
        hlpbox.SelectionColor = Color.Black
        hlpbox.SelectionFont = New Font("calibri", 9, FontStyle.Regular)
        hlpbox.AppendText(Normalstr)
    End Sub


    Private Sub Logbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Logbtn.Click
        Dim path As String
        Lfile.Filter = "Log File(.log) | *.log"
        Call Lfile.ShowDialog()
        path = Lfile.FileName
        If path = "" Then
            Exit Sub
        End If
        ' An empty log file is not loaded, and the box keeps whatever it showed.
        If FileLen(path) <> 0 Then
            LogRpt.LoadFile(path, RichTextBoxStreamType.PlainText)
            LogRpt.WordWrap = True
            LogRpt.ForeColor = Color.Indigo
        End If
    End Sub

    Private Sub ClrBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClrBtn.Click
        LogRpt.Clear()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        TabControl1.SelectedIndex = 3 ' pointing to help tab
    End Sub

    Private Sub ShowDtlBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDtlBtn.Click
        LicInst.ShowDtl()
    End Sub

    Private Sub MoreBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreBtn.Click
        LicInst.More()
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub ActivateLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateLic.Click
        LicInst.ActivateLicense()
    End Sub
    Sub Akey_changed()
        ' The "Get Activation Key" mode needs an empty key and a master server other than the
        ' placeholder text. Otherwise the button activates, and is enabled only when a key has
        ' been typed.
        If AcKey.Text = "" And Not masterserver.ToLower = "xxx.xxx.xxx.xxx" Then
            ActivateLic.Enabled = True
            ActivateLic.Text = "Get Activation Key"
        Else
            ActivateLic.Text = "Activate Now"
            If AcKey.Text <> "" Then
                ActivateLic.Enabled = True
            Else
                ActivateLic.Enabled = False
            End If
        End If
    End Sub

    Public Sub AcKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcKey.TextChanged
        AKey_changed()
    End Sub

    Private Sub SendMailBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendMailBtn.Click
        LicInst.SendMail()
    End Sub

    Private Sub PlntDsgnHlp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlntDsgnHlp.Click
        ' Only these three editions have a plant-design manual, named by General.ReadMe. Other
        ' editions open nothing.
        If IscheckSTRESSPCF = True Or _
                IsCaepipe3DPCF() = True Or _
                IsCaepipe3DPDS = True Then
            System.Diagnostics.Process.Start(App + "\manuals\" + General.ReadMe + ".pdf")
        End If
    End Sub
    Private Sub TechSupp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TechSupp.Click
        System.Diagnostics.Process.Start("mailto:support@vendor.example?subject=Technical support&body=")
    End Sub

    ''' <summary>
    ''' Choosing another file from a multi-file list renames the output after it and overwrites any
    ''' typed name.
    ''' </summary>
    Private Sub cmbPCFFpath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPCFFpath.SelectedIndexChanged
        If ConvertPCFtoNF = True Then
            txtKPNeuFile.Text = cmbPCFFpath.Text.Replace(".pcf", ".mbf").Replace(".PCF", ".mbf")
        Else
            txtKPNeuFile.Text = Path.ChangeExtension(txtPDNeuFile.Text, ".mbf")
        End If
    End Sub

    Private Sub cmbPCFFpath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPCFFpath.TextChanged
        ' Clearing the input combo also clears the derived output name.
        If cmbPCFFpath.Text = "" Then
            txtKPNeuFile.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Lets other code bring a given tab to the front by index.
    ''' </summary>
    Public Sub ChangeCtrl(ByVal Inx As Integer)
        TabControl1.SelectedIndex = Inx
    End Sub


End Class
