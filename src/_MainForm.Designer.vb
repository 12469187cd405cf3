<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Report As System.Windows.Forms.TabPage
    Friend WithEvents Hlp As System.Windows.Forms.TabPage
    Friend WithEvents InstallLicense As System.Windows.Forms.TabPage
    Friend WithEvents CAEPIPENeuFilePath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents PdNFilePath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _pcode As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DiaLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MinAncNode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSpGravity As System.Windows.Forms.TextBox
    Friend WithEvents lblSpGvity As System.Windows.Forms.Label
    Friend WithEvents txtIncrement As System.Windows.Forms.TextBox
    Friend WithEvents lblIncremt As System.Windows.Forms.Label
    Friend WithEvents chkNodenumbers As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbdesign As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdbvalvetransfer As System.Windows.Forms.RadioButton
    Friend WithEvents btnmodify As System.Windows.Forms.Button
    Friend WithEvents cmbhanger As System.Windows.Forms.ComboBox
    Friend WithEvents cbhag As System.Windows.Forms.Label
    Friend WithEvents cmbcode As System.Windows.Forms.ComboBox
    Friend WithEvents btnKPbrow As System.Windows.Forms.Button
    Friend WithEvents cmbVert As System.Windows.Forms.ComboBox
    Friend WithEvents lvdir As System.Windows.Forms.Label
    Friend WithEvents lblSpGravity As System.Windows.Forms.Label
    Friend WithEvents btnNeubrow As System.Windows.Forms.Button
    Friend WithEvents txtKPNeuFile As System.Windows.Forms.TextBox
    Friend WithEvents txtPDNeuFile As System.Windows.Forms.TextBox
    Friend WithEvents lblNeuFile As System.Windows.Forms.Label
    Friend WithEvents lblNeutralFile As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbPIwithFL As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRigid As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbsupportMDB As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents lblstart As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnTransfer As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents phone As System.Windows.Forms.TextBox
    Friend WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Company As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ClientName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents SendMailBtn As System.Windows.Forms.Button
    Friend WithEvents ShowDtlBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ActivateLic As System.Windows.Forms.Button
    Friend WithEvents AcKey As System.Windows.Forms.TextBox
    Public WithEvents PrKey As System.Windows.Forms.TextBox
    Friend WithEvents LogRpt As System.Windows.Forms.RichTextBox
    Friend WithEvents Logbtn As System.Windows.Forms.Button
    Friend WithEvents ClrBtn As System.Windows.Forms.Button
    Friend WithEvents Lfile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents About As System.Windows.Forms.TabPage
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ProdName As System.Windows.Forms.TabPage
    Friend WithEvents InfoBtn As System.Windows.Forms.Button
    Friend WithEvents cmbPCFFpath As System.Windows.Forms.ComboBox
    Friend WithEvents PlntDsgnHlp As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle As System.Windows.Forms.TextBox
    Friend WithEvents PrdctVer As System.Windows.Forms.TextBox
    Friend WithEvents SrNo As System.Windows.Forms.TextBox
    Friend WithEvents hlpbox As System.Windows.Forms.RichTextBox
    Friend WithEvents EndDays As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MoreBtn As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Nusers As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ExpDate As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtHlp As System.Windows.Forms.TextBox
    Friend WithEvents TechSupp As System.Windows.Forms.Button
    Private WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SSTLMSvr As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_MainForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ProdName = New System.Windows.Forms.TabPage
        Me._pcode = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdbPIwithFL = New System.Windows.Forms.RadioButton
        Me.rdbRigid = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rdbdesign = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.cmbPCFFpath = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.DiaLimit = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.MinAncNode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSpGravity = New System.Windows.Forms.TextBox
        Me.lblSpGvity = New System.Windows.Forms.Label
        Me.txtIncrement = New System.Windows.Forms.TextBox
        Me.lblIncremt = New System.Windows.Forms.Label
        Me.chkNodenumbers = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.rdbvalvetransfer = New System.Windows.Forms.RadioButton
        Me.btnmodify = New System.Windows.Forms.Button
        Me.cmbhanger = New System.Windows.Forms.ComboBox
        Me.cbhag = New System.Windows.Forms.Label
        Me.cmbcode = New System.Windows.Forms.ComboBox
        Me.btnKPbrow = New System.Windows.Forms.Button
        Me.cmbVert = New System.Windows.Forms.ComboBox
        Me.lvdir = New System.Windows.Forms.Label
        Me.lblSpGravity = New System.Windows.Forms.Label
        Me.btnNeubrow = New System.Windows.Forms.Button
        Me.txtKPNeuFile = New System.Windows.Forms.TextBox
        Me.txtPDNeuFile = New System.Windows.Forms.TextBox
        Me.lblNeuFile = New System.Windows.Forms.Label
        Me.lblNeutralFile = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbsupportMDB = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.txtStart = New System.Windows.Forms.TextBox
        Me.lblstart = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnTransfer = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.About = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.SSTLMSvr = New System.Windows.Forms.TextBox
        Me.PrdctVer = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.TextBox
        Me.SrNo = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.InstallLicense = New System.Windows.Forms.TabPage
        Me.TxtHlp = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.phone = New System.Windows.Forms.TextBox
        Me.label12 = New System.Windows.Forms.Label
        Me.Email = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Company = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.ClientName = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.SendMailBtn = New System.Windows.Forms.Button
        Me.ShowDtlBtn = New System.Windows.Forms.Button
        Me.CloseBtn = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ActivateLic = New System.Windows.Forms.Button
        Me.AcKey = New System.Windows.Forms.TextBox
        Me.PrKey = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.EndDays = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.MoreBtn = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Nusers = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ExpDate = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Hlp = New System.Windows.Forms.TabPage
        Me.TechSupp = New System.Windows.Forms.Button
        Me.PlntDsgnHlp = New System.Windows.Forms.Button
        Me.InfoBtn = New System.Windows.Forms.Button
        Me.hlpbox = New System.Windows.Forms.RichTextBox
        Me.Report = New System.Windows.Forms.TabPage
        Me.ClrBtn = New System.Windows.Forms.Button
        Me.Logbtn = New System.Windows.Forms.Button
        Me.LogRpt = New System.Windows.Forms.RichTextBox
        Me.CAEPIPENeuFilePath = New System.Windows.Forms.OpenFileDialog
        Me.PdNFilePath = New System.Windows.Forms.OpenFileDialog
        Me.Lfile = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1.SuspendLayout()
        Me.ProdName.SuspendLayout()
        Me._pcode.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.About.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InstallLicense.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Hlp.SuspendLayout()
        Me.Report.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.ProdName)
        Me.TabControl1.Controls.Add(Me.About)
        Me.TabControl1.Controls.Add(Me.InstallLicense)
        Me.TabControl1.Controls.Add(Me.Hlp)
        Me.TabControl1.Controls.Add(Me.Report)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(551, 561)
        Me.TabControl1.TabIndex = 2
        Me.TabControl1.TabStop = False
        '
        'ProdName
        '
        Me.ProdName.Controls.Add(Me._pcode)
        Me.ProdName.Controls.Add(Me.btnHelp)
        Me.ProdName.Controls.Add(Me.btnTransfer)
        Me.ProdName.Controls.Add(Me.btnExit)
        Me.ProdName.Controls.Add(Me.ProgressBar)
        Me.ProdName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProdName.Location = New System.Drawing.Point(4, 26)
        Me.ProdName.Name = "ProdName"
        Me.ProdName.Size = New System.Drawing.Size(543, 531)
        Me.ProdName.TabIndex = 0
        Me.ProdName.Text = "Product"
        '
        '_pcode
        '
        Me._pcode.BackColor = System.Drawing.SystemColors.Control
        Me._pcode.Controls.Add(Me.GroupBox2)
        Me._pcode.Controls.Add(Me.GroupBox4)
        Me._pcode.Controls.Add(Me.cmbPCFFpath)
        Me._pcode.Controls.Add(Me.Label3)
        Me._pcode.Controls.Add(Me.DiaLimit)
        Me._pcode.Controls.Add(Me.Label1)
        Me._pcode.Controls.Add(Me.MinAncNode)
        Me._pcode.Controls.Add(Me.Label2)
        Me._pcode.Controls.Add(Me.txtSpGravity)
        Me._pcode.Controls.Add(Me.lblSpGvity)
        Me._pcode.Controls.Add(Me.txtIncrement)
        Me._pcode.Controls.Add(Me.lblIncremt)
        Me._pcode.Controls.Add(Me.chkNodenumbers)
        Me._pcode.Controls.Add(Me.GroupBox3)
        Me._pcode.Controls.Add(Me.btnmodify)
        Me._pcode.Controls.Add(Me.cmbhanger)
        Me._pcode.Controls.Add(Me.cbhag)
        Me._pcode.Controls.Add(Me.cmbcode)
        Me._pcode.Controls.Add(Me.btnKPbrow)
        Me._pcode.Controls.Add(Me.cmbVert)
        Me._pcode.Controls.Add(Me.lvdir)
        Me._pcode.Controls.Add(Me.lblSpGravity)
        Me._pcode.Controls.Add(Me.btnNeubrow)
        Me._pcode.Controls.Add(Me.txtKPNeuFile)
        Me._pcode.Controls.Add(Me.txtPDNeuFile)
        Me._pcode.Controls.Add(Me.lblNeuFile)
        Me._pcode.Controls.Add(Me.lblNeutralFile)
        Me._pcode.Controls.Add(Me.GroupBox1)
        Me._pcode.Controls.Add(Me.txtStart)
        Me._pcode.Controls.Add(Me.lblstart)
        Me._pcode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._pcode.Location = New System.Drawing.Point(0, 10)
        Me._pcode.Name = "_pcode"
        Me._pcode.Size = New System.Drawing.Size(560, 453)
        Me._pcode.TabIndex = 23
        Me._pcode.TabStop = False
        Me._pcode.Tag = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbPIwithFL)
        Me.GroupBox2.Controls.Add(Me.rdbRigid)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 365)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(234, 76)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Transfer Flange as "
        '
        'rdbPIwithFL
        '
        Me.rdbPIwithFL.Checked = True
        Me.rdbPIwithFL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbPIwithFL.Location = New System.Drawing.Point(28, 19)
        Me.rdbPIwithFL.Name = "rdbPIwithFL"
        Me.rdbPIwithFL.Size = New System.Drawing.Size(149, 30)
        Me.rdbPIwithFL.TabIndex = 15
        Me.rdbPIwithFL.TabStop = True
        Me.rdbPIwithFL.Text = "Pipe with Flange"
        '
        'rdbRigid
        '
        Me.rdbRigid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbRigid.Location = New System.Drawing.Point(28, 45)
        Me.rdbRigid.Name = "rdbRigid"
        Me.rdbRigid.Size = New System.Drawing.Size(149, 29)
        Me.rdbRigid.TabIndex = 28
        Me.rdbRigid.Text = "Rigid Element"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdbdesign)
        Me.GroupBox4.Controls.Add(Me.RadioButton5)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 286)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(234, 76)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Analysis Condition"
        '
        'rdbdesign
        '
        Me.rdbdesign.Checked = True
        Me.rdbdesign.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbdesign.Location = New System.Drawing.Point(28, 19)
        Me.rdbdesign.Name = "rdbdesign"
        Me.rdbdesign.Size = New System.Drawing.Size(159, 30)
        Me.rdbdesign.TabIndex = 11
        Me.rdbdesign.TabStop = True
        Me.rdbdesign.Text = "Design Condition"
        '
        'RadioButton5
        '
        Me.RadioButton5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton5.Location = New System.Drawing.Point(28, 45)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(168, 29)
        Me.RadioButton5.TabIndex = 34
        Me.RadioButton5.Text = "Operating Condition"
        '
        'cmbPCFFpath
        '
        Me.cmbPCFFpath.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.cmbPCFFpath.Location = New System.Drawing.Point(252, 19)
        Me.cmbPCFFpath.Name = "cmbPCFFpath"
        Me.cmbPCFFpath.Size = New System.Drawing.Size(205, 26)
        Me.cmbPCFFpath.TabIndex = 33
        Me.cmbPCFFpath.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(364, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "mm/in"
        '
        'DiaLimit
        '
        Me.DiaLimit.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.DiaLimit.Location = New System.Drawing.Point(252, 209)
        Me.DiaLimit.Name = "DiaLimit"
        Me.DiaLimit.Size = New System.Drawing.Size(103, 26)
        Me.DiaLimit.TabIndex = 30
        Me.DiaLimit.Text = "0/0"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(9, 211)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(206, 20)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Process elements, if dia. is >"
        '
        'MinAncNode
        '
        Me.MinAncNode.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.MinAncNode.Location = New System.Drawing.Point(252, 177)
        Me.MinAncNode.Name = "MinAncNode"
        Me.MinAncNode.Size = New System.Drawing.Size(103, 26)
        Me.MinAncNode.TabIndex = 27
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(9, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(206, 20)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Starting Node for processing"
        '
        'txtSpGravity
        '
        Me.txtSpGravity.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.txtSpGravity.Location = New System.Drawing.Point(489, 147)
        Me.txtSpGravity.Name = "txtSpGravity"
        Me.txtSpGravity.Size = New System.Drawing.Size(46, 26)
        Me.txtSpGravity.TabIndex = 10
        Me.txtSpGravity.Visible = False
        '
        'lblSpGvity
        '
        Me.lblSpGvity.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblSpGvity.Location = New System.Drawing.Point(401, 150)
        Me.lblSpGvity.Name = "lblSpGvity"
        Me.lblSpGvity.Size = New System.Drawing.Size(84, 20)
        Me.lblSpGvity.TabIndex = 26
        Me.lblSpGvity.Text = "Sp. Gravity"
        Me.lblSpGvity.Visible = False
        '
        'txtIncrement
        '
        Me.txtIncrement.Enabled = False
        Me.txtIncrement.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.txtIncrement.Location = New System.Drawing.Point(492, 246)
        Me.txtIncrement.Name = "txtIncrement"
        Me.txtIncrement.Size = New System.Drawing.Size(47, 26)
        Me.txtIncrement.TabIndex = 13
        Me.txtIncrement.Text = "10"
        '
        'lblIncremt
        '
        Me.lblIncremt.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblIncremt.Location = New System.Drawing.Point(392, 249)
        Me.lblIncremt.Name = "lblIncremt"
        Me.lblIncremt.Size = New System.Drawing.Size(103, 20)
        Me.lblIncremt.TabIndex = 25
        Me.lblIncremt.Text = "Increment by"
        '
        'chkNodenumbers
        '
        Me.chkNodenumbers.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.chkNodenumbers.Location = New System.Drawing.Point(9, 246)
        Me.chkNodenumbers.Name = "chkNodenumbers"
        Me.chkNodenumbers.Size = New System.Drawing.Size(209, 29)
        Me.chkNodenumbers.TabIndex = 11
        Me.chkNodenumbers.Text = "Rearrange Node numbers"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.GroupBox3.Controls.Add(Me.rdbvalvetransfer)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.GroupBox3.Location = New System.Drawing.Point(252, 365)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(285, 76)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Transfer 3 Way and 4 Way Valve as"
        '
        'RadioButton3
        '
        Me.RadioButton3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(37, 45)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(224, 29)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "Pipes with Concentrated Mass"
        '
        'rdbvalvetransfer
        '
        Me.rdbvalvetransfer.Checked = True
        Me.rdbvalvetransfer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbvalvetransfer.Location = New System.Drawing.Point(37, 22)
        Me.rdbvalvetransfer.Name = "rdbvalvetransfer"
        Me.rdbvalvetransfer.Size = New System.Drawing.Size(168, 27)
        Me.rdbvalvetransfer.TabIndex = 17
        Me.rdbvalvetransfer.TabStop = True
        Me.rdbvalvetransfer.Text = " Rigid Elements"
        '
        'btnmodify
        '
        Me.btnmodify.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnmodify.Location = New System.Drawing.Point(464, 79)
        Me.btnmodify.Name = "btnmodify"
        Me.btnmodify.Size = New System.Drawing.Size(75, 28)
        Me.btnmodify.TabIndex = 6
        Me.btnmodify.Text = "&Modify"
        '
        'cmbhanger
        '
        Me.cmbhanger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbhanger.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbhanger.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmbhanger.ItemHeight = 18
        Me.cmbhanger.Items.AddRange(New Object() {"Grinnell", "Bergen-Paterson", "Fee and Mason", "Basic Engineers", "Power Piping", "Nordon", "Carpenter and Paterson", "NPS", "PTP", "Corner and Lada", "Elcen"})
        Me.cmbhanger.Location = New System.Drawing.Point(252, 109)
        Me.cmbhanger.Name = "cmbhanger"
        Me.cmbhanger.Size = New System.Drawing.Size(205, 26)
        Me.cmbhanger.TabIndex = 8
        '
        'cbhag
        '
        Me.cbhag.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbhag.Location = New System.Drawing.Point(9, 112)
        Me.cbhag.Name = "cbhag"
        Me.cbhag.Size = New System.Drawing.Size(189, 22)
        Me.cbhag.TabIndex = 23
        Me.cbhag.Text = "Default Hanger to be used"
        Me.cbhag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbcode
        '
        Me.cmbcode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbcode.Enabled = False
        Me.cmbcode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbcode.Location = New System.Drawing.Point(252, 79)
        Me.cmbcode.Name = "cmbcode"
        Me.cmbcode.Size = New System.Drawing.Size(205, 26)
        Me.cmbcode.TabIndex = 7
        '
        'btnKPbrow
        '
        Me.btnKPbrow.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKPbrow.Location = New System.Drawing.Point(464, 49)
        Me.btnKPbrow.Name = "btnKPbrow"
        Me.btnKPbrow.Size = New System.Drawing.Size(75, 29)
        Me.btnKPbrow.TabIndex = 5
        Me.btnKPbrow.Text = "Browse"
        '
        'cmbVert
        '
        Me.cmbVert.AccessibleName = ""
        Me.cmbVert.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVert.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbVert.ItemHeight = 18
        Me.cmbVert.Items.AddRange(New Object() {"Y", "Z"})
        Me.cmbVert.Location = New System.Drawing.Point(252, 143)
        Me.cmbVert.MaxDropDownItems = 2
        Me.cmbVert.MaxLength = 2
        Me.cmbVert.Name = "cmbVert"
        Me.cmbVert.Size = New System.Drawing.Size(103, 26)
        Me.cmbVert.TabIndex = 9
        Me.cmbVert.Tag = ""
        '
        'lvdir
        '
        Me.lvdir.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvdir.Location = New System.Drawing.Point(9, 145)
        Me.lvdir.Name = "lvdir"
        Me.lvdir.Size = New System.Drawing.Size(131, 22)
        Me.lvdir.TabIndex = 14
        Me.lvdir.Text = "Vertical Direction"
        Me.lvdir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpGravity
        '
        Me.lblSpGravity.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpGravity.Location = New System.Drawing.Point(9, 82)
        Me.lblSpGravity.Name = "lblSpGravity"
        Me.lblSpGravity.Size = New System.Drawing.Size(176, 23)
        Me.lblSpGravity.TabIndex = 10
        Me.lblSpGravity.Text = "Piping Code for Analysis"
        '
        'btnNeubrow
        '
        Me.btnNeubrow.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNeubrow.Location = New System.Drawing.Point(464, 19)
        Me.btnNeubrow.Name = "btnNeubrow"
        Me.btnNeubrow.Size = New System.Drawing.Size(75, 29)
        Me.btnNeubrow.TabIndex = 3
        Me.btnNeubrow.Text = "Browse"
        '
        'txtKPNeuFile
        '
        Me.txtKPNeuFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKPNeuFile.Location = New System.Drawing.Point(252, 49)
        Me.txtKPNeuFile.Name = "txtKPNeuFile"
        Me.txtKPNeuFile.Size = New System.Drawing.Size(205, 26)
        Me.txtKPNeuFile.TabIndex = 4
        '
        'txtPDNeuFile
        '
        Me.txtPDNeuFile.AcceptsTab = True
        Me.txtPDNeuFile.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPDNeuFile.Location = New System.Drawing.Point(252, 19)
        Me.txtPDNeuFile.Name = "txtPDNeuFile"
        Me.txtPDNeuFile.Size = New System.Drawing.Size(205, 27)
        Me.txtPDNeuFile.TabIndex = 2
        '
        'lblNeuFile
        '
        Me.lblNeuFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeuFile.Location = New System.Drawing.Point(9, 19)
        Me.lblNeuFile.Name = "lblNeuFile"
        Me.lblNeuFile.Size = New System.Drawing.Size(228, 23)
        Me.lblNeuFile.TabIndex = 1
        Me.lblNeuFile.Text = "Select Plant Design Neutral File"
        Me.lblNeuFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNeutralFile
        '
        Me.lblNeutralFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeutralFile.Location = New System.Drawing.Point(9, 51)
        Me.lblNeutralFile.Name = "lblNeutralFile"
        Me.lblNeutralFile.Size = New System.Drawing.Size(129, 23)
        Me.lblNeutralFile.TabIndex = 11
        Me.lblNeutralFile.Text = "Output File Name"
        Me.lblNeutralFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbsupportMDB)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(252, 286)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 76)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Transfer Support"
        '
        'rdbsupportMDB
        '
        Me.rdbsupportMDB.Checked = True
        Me.rdbsupportMDB.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbsupportMDB.Location = New System.Drawing.Point(37, 19)
        Me.rdbsupportMDB.Name = "rdbsupportMDB"
        Me.rdbsupportMDB.Size = New System.Drawing.Size(150, 30)
        Me.rdbsupportMDB.TabIndex = 13
        Me.rdbsupportMDB.TabStop = True
        Me.rdbsupportMDB.Text = "Using MDB"
        '
        'RadioButton2
        '
        Me.RadioButton2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(37, 45)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(168, 29)
        Me.RadioButton2.TabIndex = 11
        Me.RadioButton2.Text = "Without Using MDB"
        '
        'txtStart
        '
        Me.txtStart.Enabled = False
        Me.txtStart.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.txtStart.Location = New System.Drawing.Point(336, 246)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(56, 26)
        Me.txtStart.TabIndex = 12
        Me.txtStart.Text = "10"
        '
        'lblstart
        '
        Me.lblstart.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblstart.Location = New System.Drawing.Point(252, 249)
        Me.lblstart.Name = "lblstart"
        Me.lblstart.Size = New System.Drawing.Size(75, 20)
        Me.lblstart.TabIndex = 20
        Me.lblstart.Text = "Start with"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnHelp.Location = New System.Drawing.Point(215, 493)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(116, 32)
        Me.btnHelp.TabIndex = 28
        Me.btnHelp.Text = "&Help"
        '
        'btnTransfer
        '
        Me.btnTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.btnTransfer.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTransfer.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTransfer.Location = New System.Drawing.Point(47, 493)
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Size = New System.Drawing.Size(116, 32)
        Me.btnTransfer.TabIndex = 26
        Me.btnTransfer.Text = "&Run"
        Me.btnTransfer.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.SystemColors.Control
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(383, 493)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(116, 32)
        Me.btnExit.TabIndex = 27
        Me.btnExit.Text = "&Exit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProgressBar.Location = New System.Drawing.Point(0, 463)
        Me.ProgressBar.Maximum = 4
        Me.ProgressBar.Minimum = 1
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(541, 19)
        Me.ProgressBar.Step = 4
        Me.ProgressBar.TabIndex = 25
        Me.ProgressBar.Value = 1
        '
        'About
        '
        Me.About.Controls.Add(Me.GroupBox7)
        Me.About.Location = New System.Drawing.Point(4, 26)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(543, 531)
        Me.About.TabIndex = 5
        Me.About.Text = "About"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.SSTLMSvr)
        Me.GroupBox7.Controls.Add(Me.PrdctVer)
        Me.GroupBox7.Controls.Add(Me.lblTitle)
        Me.GroupBox7.Controls.Add(Me.SrNo)
        Me.GroupBox7.Controls.Add(Me.TextBox1)
        Me.GroupBox7.Controls.Add(Me.TextBox3)
        Me.GroupBox7.Controls.Add(Me.PictureBox1)
        Me.GroupBox7.Controls.Add(Me.PictureBox2)
        Me.GroupBox7.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(523, 384)
        Me.GroupBox7.TabIndex = 72
        Me.GroupBox7.TabStop = False
        '
        'SSTLMSvr
        '
        Me.SSTLMSvr.BackColor = System.Drawing.SystemColors.Control
        Me.SSTLMSvr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SSTLMSvr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTLMSvr.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.SSTLMSvr.Location = New System.Drawing.Point(28, 118)
        Me.SSTLMSvr.Name = "SSTLMSvr"
        Me.SSTLMSvr.Size = New System.Drawing.Size(383, 19)
        Me.SSTLMSvr.TabIndex = 72
        Me.SSTLMSvr.Text = "SSTLM Server: XXXXX"
        '
        'PrdctVer
        '
        Me.PrdctVer.BackColor = System.Drawing.SystemColors.Control
        Me.PrdctVer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PrdctVer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrdctVer.ForeColor = System.Drawing.Color.Black
        Me.PrdctVer.Location = New System.Drawing.Point(28, 58)
        Me.PrdctVer.Name = "PrdctVer"
        Me.PrdctVer.Size = New System.Drawing.Size(140, 18)
        Me.PrdctVer.TabIndex = 69
        Me.PrdctVer.Text = "Server version 6.xx"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblTitle.Location = New System.Drawing.Point(28, 30)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(383, 22)
        Me.lblTitle.TabIndex = 68
        Me.lblTitle.Text = "checkSTRESS"
        '
        'SrNo
        '
        Me.SrNo.BackColor = System.Drawing.SystemColors.Control
        Me.SrNo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SrNo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SrNo.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.SrNo.Location = New System.Drawing.Point(28, 87)
        Me.SrNo.Name = "SrNo"
        Me.SrNo.Size = New System.Drawing.Size(131, 19)
        Me.SrNo.TabIndex = 67
        Me.SrNo.Text = "Serial No: 35567"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(28, 275)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(243, 90)
        Me.TextBox1.TabIndex = 70
        Me.TextBox1.Text = "Tel: +1-555-010 0100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fax : +1-555-010 0101" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E-mail : sales@vendor-branch.example" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Website: www.vendor-branch.example"
        '
        'TextBox3
        '
        Me.TextBox3.AcceptsReturn = True
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox3.Location = New System.Drawing.Point(28, 167)
        Me.TextBox3.MaxLength = 0
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox3.Size = New System.Drawing.Size(224, 86)
        Me.TextBox3.TabIndex = 68
        Me.TextBox3.Text = "Tel: +1-555-010 0200" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fax: +1-555-010 0201" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Email: sales@vendor.example" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Website: www.vendor.example"
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(345, 285)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 70)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 71
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(345, 179)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(150, 60)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 69
        Me.PictureBox2.TabStop = False
        '
        'InstallLicense
        '
        Me.InstallLicense.Controls.Add(Me.TxtHlp)
        Me.InstallLicense.Controls.Add(Me.Label13)
        Me.InstallLicense.Controls.Add(Me.phone)
        Me.InstallLicense.Controls.Add(Me.label12)
        Me.InstallLicense.Controls.Add(Me.Email)
        Me.InstallLicense.Controls.Add(Me.Label9)
        Me.InstallLicense.Controls.Add(Me.Company)
        Me.InstallLicense.Controls.Add(Me.Label10)
        Me.InstallLicense.Controls.Add(Me.ClientName)
        Me.InstallLicense.Controls.Add(Me.GroupBox5)
        Me.InstallLicense.Controls.Add(Me.SendMailBtn)
        Me.InstallLicense.Controls.Add(Me.ShowDtlBtn)
        Me.InstallLicense.Controls.Add(Me.CloseBtn)
        Me.InstallLicense.Controls.Add(Me.Label5)
        Me.InstallLicense.Controls.Add(Me.Label6)
        Me.InstallLicense.Controls.Add(Me.ActivateLic)
        Me.InstallLicense.Controls.Add(Me.AcKey)
        Me.InstallLicense.Controls.Add(Me.PrKey)
        Me.InstallLicense.Controls.Add(Me.GroupBox6)
        Me.InstallLicense.Location = New System.Drawing.Point(4, 26)
        Me.InstallLicense.Name = "InstallLicense"
        Me.InstallLicense.Size = New System.Drawing.Size(543, 531)
        Me.InstallLicense.TabIndex = 4
        Me.InstallLicense.Text = "License"
        '
        'TxtHlp
        '
        Me.TxtHlp.BackColor = System.Drawing.SystemColors.Control
        Me.TxtHlp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtHlp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtHlp.Location = New System.Drawing.Point(12, 473)
        Me.TxtHlp.Multiline = True
        Me.TxtHlp.Name = "TxtHlp"
        Me.TxtHlp.ReadOnly = True
        Me.TxtHlp.Size = New System.Drawing.Size(513, 49)
        Me.TxtHlp.TabIndex = 64
        Me.TxtHlp.Text = "Paste the 'Activation Key' in the text box provided above and Press the button 'Ac" & _
            "tivate Now' to Activate/Repair/Renew the Product License."
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(317, 118)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 28)
        Me.Label13.TabIndex = 61
        Me.Label13.Text = "Phone*"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'phone
        '
        Me.phone.Location = New System.Drawing.Point(383, 118)
        Me.phone.Name = "phone"
        Me.phone.Size = New System.Drawing.Size(140, 23)
        Me.phone.TabIndex = 60
        '
        'label12
        '
        Me.label12.Location = New System.Drawing.Point(84, 118)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(47, 28)
        Me.label12.TabIndex = 59
        Me.label12.Text = "Email*"
        Me.label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(140, 118)
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(168, 23)
        Me.Email.TabIndex = 58
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(19, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 28)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "Company Name*"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Company
        '
        Me.Company.Location = New System.Drawing.Point(140, 79)
        Me.Company.Name = "Company"
        Me.Company.Size = New System.Drawing.Size(383, 23)
        Me.Company.TabIndex = 56
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(47, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 28)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "Client Name*"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ClientName
        '
        Me.ClientName.Location = New System.Drawing.Point(140, 39)
        Me.ClientName.Name = "ClientName"
        Me.ClientName.Size = New System.Drawing.Size(383, 23)
        Me.ClientName.TabIndex = 54
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(523, 157)
        Me.GroupBox5.TabIndex = 63
        Me.GroupBox5.TabStop = False
        '
        'SendMailBtn
        '
        Me.SendMailBtn.Location = New System.Drawing.Point(420, 384)
        Me.SendMailBtn.Name = "SendMailBtn"
        Me.SendMailBtn.Size = New System.Drawing.Size(103, 29)
        Me.SendMailBtn.TabIndex = 52
        Me.SendMailBtn.Text = "S&end email"
        '
        'ShowDtlBtn
        '
        Me.ShowDtlBtn.Location = New System.Drawing.Point(271, 384)
        Me.ShowDtlBtn.Name = "ShowDtlBtn"
        Me.ShowDtlBtn.Size = New System.Drawing.Size(130, 29)
        Me.ShowDtlBtn.TabIndex = 51
        Me.ShowDtlBtn.Text = "&Show details"
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(420, 325)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(103, 28)
        Me.CloseBtn.TabIndex = 50
        Me.CloseBtn.Text = "&Close"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(37, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 29)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Product Key"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(31, 233)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 28)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Activation Key"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ActivateLic
        '
        Me.ActivateLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActivateLic.Location = New System.Drawing.Point(258, 325)
        Me.ActivateLic.Name = "ActivateLic"
        Me.ActivateLic.Size = New System.Drawing.Size(156, 28)
        Me.ActivateLic.TabIndex = 49
        Me.ActivateLic.Text = "&Get Activation Key"
        '
        'AcKey
        '
        Me.AcKey.Location = New System.Drawing.Point(136, 233)
        Me.AcKey.Name = "AcKey"
        Me.AcKey.Size = New System.Drawing.Size(387, 23)
        Me.AcKey.TabIndex = 48
        '
        'PrKey
        '
        Me.PrKey.BackColor = System.Drawing.SystemColors.Control
        Me.PrKey.Location = New System.Drawing.Point(136, 193)
        Me.PrKey.Name = "PrKey"
        Me.PrKey.ReadOnly = True
        Me.PrKey.Size = New System.Drawing.Size(387, 23)
        Me.PrKey.TabIndex = 46
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.EndDays)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.MoreBtn)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Nusers)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.ExpDate)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 177)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(523, 188)
        Me.GroupBox6.TabIndex = 53
        Me.GroupBox6.TabStop = False
        '
        'EndDays
        '
        Me.EndDays.BackColor = System.Drawing.SystemColors.Control
        Me.EndDays.Location = New System.Drawing.Point(327, 98)
        Me.EndDays.Name = "EndDays"
        Me.EndDays.ReadOnly = True
        Me.EndDays.Size = New System.Drawing.Size(50, 23)
        Me.EndDays.TabIndex = 65
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(222, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 29)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "No. of days left"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MoreBtn
        '
        Me.MoreBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MoreBtn.Location = New System.Drawing.Point(149, 147)
        Me.MoreBtn.Name = "MoreBtn"
        Me.MoreBtn.Size = New System.Drawing.Size(94, 29)
        Me.MoreBtn.TabIndex = 63
        Me.MoreBtn.Text = "&More >>"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(372, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 29)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "No. of Users"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Nusers
        '
        Me.Nusers.BackColor = System.Drawing.SystemColors.Control
        Me.Nusers.Location = New System.Drawing.Point(465, 98)
        Me.Nusers.Name = "Nusers"
        Me.Nusers.ReadOnly = True
        Me.Nusers.Size = New System.Drawing.Size(47, 23)
        Me.Nusers.TabIndex = 42
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(14, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 29)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "Lic. Expiry Date"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ExpDate
        '
        Me.ExpDate.BackColor = System.Drawing.SystemColors.Control
        Me.ExpDate.Location = New System.Drawing.Point(127, 98)
        Me.ExpDate.Name = "ExpDate"
        Me.ExpDate.ReadOnly = True
        Me.ExpDate.Size = New System.Drawing.Size(89, 23)
        Me.ExpDate.TabIndex = 40
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(9, 151)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(131, 20)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "* fields are required"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Hlp
        '
        Me.Hlp.Controls.Add(Me.TechSupp)
        Me.Hlp.Controls.Add(Me.PlntDsgnHlp)
        Me.Hlp.Controls.Add(Me.InfoBtn)
        Me.Hlp.Controls.Add(Me.hlpbox)
        Me.Hlp.Location = New System.Drawing.Point(4, 26)
        Me.Hlp.Name = "Hlp"
        Me.Hlp.Size = New System.Drawing.Size(543, 531)
        Me.Hlp.TabIndex = 3
        Me.Hlp.Text = "Help"
        '
        'TechSupp
        '
        Me.TechSupp.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TechSupp.ForeColor = System.Drawing.Color.Black
        Me.TechSupp.Location = New System.Drawing.Point(413, 493)
        Me.TechSupp.Name = "TechSupp"
        Me.TechSupp.Size = New System.Drawing.Size(121, 28)
        Me.TechSupp.TabIndex = 3
        Me.TechSupp.Text = "Technical Support"
        Me.TechSupp.UseVisualStyleBackColor = False
        '
        'PlntDsgnHlp
        '
        Me.PlntDsgnHlp.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PlntDsgnHlp.ForeColor = System.Drawing.Color.Black
        Me.PlntDsgnHlp.Location = New System.Drawing.Point(7, 493)
        Me.PlntDsgnHlp.Name = "PlntDsgnHlp"
        Me.PlntDsgnHlp.Size = New System.Drawing.Size(142, 28)
        Me.PlntDsgnHlp.TabIndex = 2
        Me.PlntDsgnHlp.Text = "Help on Plant Design"
        Me.PlntDsgnHlp.UseVisualStyleBackColor = False
        '
        'InfoBtn
        '
        Me.InfoBtn.BackColor = System.Drawing.SystemColors.ControlLight
        Me.InfoBtn.ForeColor = System.Drawing.Color.Black
        Me.InfoBtn.Location = New System.Drawing.Point(210, 493)
        Me.InfoBtn.Name = "InfoBtn"
        Me.InfoBtn.Size = New System.Drawing.Size(149, 28)
        Me.InfoBtn.TabIndex = 1
        Me.InfoBtn.Text = "Full User Manual PDF"
        Me.InfoBtn.UseVisualStyleBackColor = False
        '
        'hlpbox
        '
        Me.hlpbox.BulletIndent = 1
        Me.hlpbox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlpbox.ForeColor = System.Drawing.Color.Black
        Me.hlpbox.Location = New System.Drawing.Point(0, 0)
        Me.hlpbox.Name = "hlpbox"
        Me.hlpbox.ReadOnly = True
        Me.hlpbox.Size = New System.Drawing.Size(541, 473)
        Me.hlpbox.TabIndex = 0
        Me.hlpbox.Text = resources.GetString("hlpbox.Text")
        '
        'Report
        '
        Me.Report.Controls.Add(Me.ClrBtn)
        Me.Report.Controls.Add(Me.Logbtn)
        Me.Report.Controls.Add(Me.LogRpt)
        Me.Report.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Report.Location = New System.Drawing.Point(4, 26)
        Me.Report.Name = "Report"
        Me.Report.Size = New System.Drawing.Size(543, 531)
        Me.Report.TabIndex = 1
        Me.Report.Text = "Log"
        '
        'ClrBtn
        '
        Me.ClrBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClrBtn.Location = New System.Drawing.Point(121, 10)
        Me.ClrBtn.Name = "ClrBtn"
        Me.ClrBtn.Size = New System.Drawing.Size(88, 28)
        Me.ClrBtn.TabIndex = 2
        Me.ClrBtn.Text = "Clear"
        '
        'Logbtn
        '
        Me.Logbtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Logbtn.Location = New System.Drawing.Point(9, 10)
        Me.Logbtn.Name = "Logbtn"
        Me.Logbtn.Size = New System.Drawing.Size(94, 28)
        Me.Logbtn.TabIndex = 1
        Me.Logbtn.Text = "Read log file"
        '
        'LogRpt
        '
        Me.LogRpt.Location = New System.Drawing.Point(9, 49)
        Me.LogRpt.Name = "LogRpt"
        Me.LogRpt.Size = New System.Drawing.Size(523, 473)
        Me.LogRpt.TabIndex = 0
        Me.LogRpt.Text = ""
        Me.LogRpt.WordWrap = False
        '
        'PdNFilePath
        '
        Me.PdNFilePath.CheckFileExists = False
        Me.PdNFilePath.RestoreDirectory = True
        Me.PdNFilePath.Title = "Select Neutral File"
        '
        'Lfile
        '
        Me.Lfile.Title = "Select Log file"
        '
        '_MainForm
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(550, 523)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.Name = "_MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plant Design-to-CAEPIPE Translator"
        Me.TabControl1.ResumeLayout(False)
        Me.ProdName.ResumeLayout(False)
        Me._pcode.ResumeLayout(False)
        Me._pcode.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.About.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InstallLicense.ResumeLayout(False)
        Me.InstallLicense.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Hlp.ResumeLayout(False)
        Me.Report.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
