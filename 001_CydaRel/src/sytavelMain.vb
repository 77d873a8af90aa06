Imports System.Math
Imports System.IO
Imports System.IO.Ports
Imports ralroNor

Partial Public Class ceeMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ceeMain))
        Me.gbTabPanel = New System.Windows.Forms.GroupBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblMask = New System.Windows.Forms.Label
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tpInit = New System.Windows.Forms.TabPage
        Me.RadioButtonCeeScope = New System.Windows.Forms.RadioButton
        Me.RadioButtonEvlatec = New System.Windows.Forms.RadioButton
        Me.lblDebug = New System.Windows.Forms.Label
        Me.linkWebsite = New System.Windows.Forms.LinkLabel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tpStepInstruct = New System.Windows.Forms.TabPage
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.tpStep1 = New System.Windows.Forms.TabPage
        Me.gbOutput = New System.Windows.Forms.GroupBox
        Me.txtReceive = New System.Windows.Forms.TextBox
        Me.gbDirBrowseStep1 = New System.Windows.Forms.GroupBox
        Me.btnDBrowseStep1 = New System.Windows.Forms.Button
        Me.txtDirectoryStep1 = New System.Windows.Forms.TextBox
        Me.gbPort = New System.Windows.Forms.GroupBox
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblElapsed = New System.Windows.Forms.Label
        Me.btnCapture = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbPorts = New System.Windows.Forms.ComboBox
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tpStep2 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtDirectoryStep2 = New System.Windows.Forms.TextBox
        Me.btnDBrowseStep2 = New System.Windows.Forms.Button
        Me.grpSelectFiles = New System.Windows.Forms.GroupBox
        Me.lblSelected = New System.Windows.Forms.Label
        Me.lblNoOfAvailable = New System.Windows.Forms.Label
        Me.lvAvailable = New System.Windows.Forms.ListView
        Me.AvailableFileName = New System.Windows.Forms.ColumnHeader
        Me.lvSelected = New System.Windows.Forms.ListView
        Me.SelectedFileName = New System.Windows.Forms.ColumnHeader
        Me.btnDeselect = New System.Windows.Forms.Button
        Me.btnAllOrNone = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.tpStep3 = New System.Windows.Forms.TabPage
        Me.gbFileSection = New System.Windows.Forms.GroupBox
        Me.gbSperoidal = New System.Windows.Forms.GroupBox
        Me.btnWGS84 = New System.Windows.Forms.Button
        Me.txtScale = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txt1F = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtA = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtRz = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtRy = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtDz = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtDy = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnSpheroidSettings = New System.Windows.Forms.Button
        Me.txtRx = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtDx = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.gbGrid = New System.Windows.Forms.GroupBox
        Me.txtZoneNo = New System.Windows.Forms.TextBox
        Me.lblZoneNo = New System.Windows.Forms.Label
        Me.txtCM = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.btnUTM = New System.Windows.Forms.Button
        Me.txtCMScale = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.btnGridSetting = New System.Windows.Forms.Button
        Me.txtLon0 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtLat0 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtNorthing = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtEasting = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtZoneWidth = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.gbFileInfo = New System.Windows.Forms.GroupBox
        Me.txtAccVel = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtDraftB = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtDraftA = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEchos = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDataPnts = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtFileDate = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lvProcessing = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Label1 = New System.Windows.Forms.Label
        Me.tpStep4 = New System.Windows.Forms.TabPage
        Me.btnViewSummary = New System.Windows.Forms.Button
        Me.gbProcess = New System.Windows.Forms.GroupBox
        Me.CheckBoxEnEnvelop = New System.Windows.Forms.CheckBox
        Me.udUtcOffset = New System.Windows.Forms.NumericUpDown
        Me.HeightFilterDepthCtrl = New System.Windows.Forms.NumericUpDown
        Me.LabelHeightFilter = New System.Windows.Forms.Label
        Me.lblUtcText = New System.Windows.Forms.Label
        Me.txtLatency = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtAntHgt = New System.Windows.Forms.TextBox
        Me.lblOutputFormatMsg = New System.Windows.Forms.Label
        Me.cbJulianDate = New System.Windows.Forms.CheckBox
        Me.lblFilterDesc = New System.Windows.Forms.Label
        Me.btnOutputDir = New System.Windows.Forms.Button
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtOutputDir = New System.Windows.Forms.TextBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cbInterpolate = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbFilters = New System.Windows.Forms.ComboBox
        Me.cmbOutputFormat = New System.Windows.Forms.ComboBox
        Me.lblProcessStatus = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtOutputFileName = New System.Windows.Forms.TextBox
        Me.lblrawfilename = New System.Windows.Forms.Label
        Me.txtRawFileName = New System.Windows.Forms.TextBox
        Me.pbProcess = New System.Windows.Forms.ProgressBar
        Me.gbNavigation = New System.Windows.Forms.GroupBox
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.txtSerialOutput = New System.Windows.Forms.TextBox
        Me.ttJulianCal = New System.Windows.Forms.ToolTip(Me.components)
        Me.sePortCtrl = New System.IO.Ports.SerialPort(Me.components)
        Me.gbTabPanel.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpInit.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpStepInstruct.SuspendLayout()
        Me.tpStep1.SuspendLayout()
        Me.gbOutput.SuspendLayout()
        Me.gbDirBrowseStep1.SuspendLayout()
        Me.gbPort.SuspendLayout()
        Me.tpStep2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpSelectFiles.SuspendLayout()
        Me.tpStep3.SuspendLayout()
        Me.gbFileSection.SuspendLayout()
        Me.gbSperoidal.SuspendLayout()
        Me.gbGrid.SuspendLayout()
        Me.gbFileInfo.SuspendLayout()
        Me.tpStep4.SuspendLayout()
        Me.gbProcess.SuspendLayout()
        CType(Me.udUtcOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeightFilterDepthCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbTabPanel
        '
        Me.gbTabPanel.Controls.Add(Me.lblNote)
        Me.gbTabPanel.Controls.Add(Me.lblMask)
        Me.gbTabPanel.Controls.Add(Me.tcMain)
        Me.gbTabPanel.Location = New System.Drawing.Point(16, 12)
        Me.gbTabPanel.Name = "gbTabPanel"
        Me.gbTabPanel.Size = New System.Drawing.Size(656, 386)
        Me.gbTabPanel.TabIndex = 0
        Me.gbTabPanel.TabStop = False
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(8, 35)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(640, 23)
        Me.lblNote.TabIndex = 1
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMask
        '
        Me.lblMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMask.Location = New System.Drawing.Point(8, 12)
        Me.lblMask.Name = "lblMask"
        Me.lblMask.Size = New System.Drawing.Size(640, 23)
        Me.lblMask.TabIndex = 0
        Me.lblMask.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tcMain
        '
        Me.tcMain.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tcMain.Controls.Add(Me.tpInit)
        Me.tcMain.Controls.Add(Me.tpStepInstruct)
        Me.tcMain.Controls.Add(Me.tpStep1)
        Me.tcMain.Controls.Add(Me.tpStep2)
        Me.tcMain.Controls.Add(Me.tpStep3)
        Me.tcMain.Controls.Add(Me.tpStep4)
        Me.tcMain.Location = New System.Drawing.Point(6, 30)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(644, 350)
        Me.tcMain.TabIndex = 0
        Me.tcMain.Tag = ""
        '
        'tpInit
        '
        Me.tpInit.BackColor = System.Drawing.SystemColors.Control
        Me.tpInit.Controls.Add(Me.RadioButtonCeeScope)
        Me.tpInit.Controls.Add(Me.RadioButtonEvlatec)
        Me.tpInit.Controls.Add(Me.lblDebug)
        Me.tpInit.Controls.Add(Me.linkWebsite)
        Me.tpInit.Controls.Add(Me.lblVersion)
        Me.tpInit.Controls.Add(Me.PictureBox1)
        Me.tpInit.Location = New System.Drawing.Point(4, 25)
        Me.tpInit.Name = "tpInit"
        Me.tpInit.Size = New System.Drawing.Size(636, 321)
        Me.tpInit.TabIndex = 0
        Me.tpInit.Tag = "0"
        Me.tpInit.Text = "Init"
        '
        'RadioButtonCeeScope
        '
        Me.RadioButtonCeeScope.AutoSize = True
        Me.RadioButtonCeeScope.Location = New System.Drawing.Point(133, 287)
        Me.RadioButtonCeeScope.Name = "RadioButtonCeeScope"
        Me.RadioButtonCeeScope.Size = New System.Drawing.Size(147, 17)
        Me.RadioButtonCeeScope.TabIndex = 2
        Me.RadioButtonCeeScope.TabStop = True
        Me.RadioButtonCeeScope.Text = "MIRAZO / SYTAVEL ECHO"
        Me.RadioButtonCeeScope.UseVisualStyleBackColor = True
        '
        'RadioButtonEvlatec
        '
        Me.RadioButtonEvlatec.AutoSize = True
        Me.RadioButtonEvlatec.Location = New System.Drawing.Point(14, 287)
        Me.RadioButtonEvlatec.Name = "RadioButtonEvlatec"
        Me.RadioButtonEvlatec.Size = New System.Drawing.Size(103, 17)
        Me.RadioButtonEvlatec.TabIndex = 3
        Me.RadioButtonEvlatec.TabStop = True
        Me.RadioButtonEvlatec.Text = "EVLATEC Pro"
        Me.RadioButtonEvlatec.UseVisualStyleBackColor = True
        '
        'lblDebug
        '
        Me.lblDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebug.Location = New System.Drawing.Point(24, 264)
        Me.lblDebug.Name = "lblDebug"
        Me.lblDebug.Size = New System.Drawing.Size(232, 16)
        Me.lblDebug.TabIndex = 4
        '
        'linkWebsite
        '
        Me.linkWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkWebsite.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.linkWebsite.Location = New System.Drawing.Point(324, 264)
        Me.linkWebsite.Name = "linkWebsite"
        Me.linkWebsite.Size = New System.Drawing.Size(197, 16)
        Me.linkWebsite.TabIndex = 0
        Me.linkWebsite.TabStop = True
        Me.linkWebsite.Text = "www.ceebridarel.example"
        Me.linkWebsite.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(327, 248)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(194, 16)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(120, 15)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(382, 230)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'tpStepInstruct
        '
        Me.tpStepInstruct.Controls.Add(Me.Label44)
        Me.tpStepInstruct.Controls.Add(Me.Label43)
        Me.tpStepInstruct.Controls.Add(Me.Label42)
        Me.tpStepInstruct.Controls.Add(Me.Label41)
        Me.tpStepInstruct.Controls.Add(Me.Label40)
        Me.tpStepInstruct.Controls.Add(Me.Label39)
        Me.tpStepInstruct.Controls.Add(Me.Label38)
        Me.tpStepInstruct.Controls.Add(Me.Label37)
        Me.tpStepInstruct.Controls.Add(Me.Label36)
        Me.tpStepInstruct.Controls.Add(Me.Label35)
        Me.tpStepInstruct.Controls.Add(Me.Label34)
        Me.tpStepInstruct.Controls.Add(Me.Label33)
        Me.tpStepInstruct.Controls.Add(Me.Label32)
        Me.tpStepInstruct.Location = New System.Drawing.Point(4, 25)
        Me.tpStepInstruct.Name = "tpStepInstruct"
        Me.tpStepInstruct.Size = New System.Drawing.Size(636, 321)
        Me.tpStepInstruct.TabIndex = 5
        Me.tpStepInstruct.Text = "StepInstructions"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(16, 292)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(590, 19)
        Me.Label44.TabIndex = 12
        Me.Label44.Text = "(Confirm CYDAREL is receiving data by viewing data in download window)"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(8, 268)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(590, 24)
        Me.Label43.TabIndex = 11
        Me.Label43.Text = "9. Select a file or all files to begin download to CYDAREL"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(8, 244)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(560, 24)
        Me.Label42.TabIndex = 10
        Me.Label42.Text = "8. Press MENU, then Logging (F1), Files (F1), Download Files (F3)"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(8, 220)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(560, 24)
        Me.Label41.TabIndex = 9
        Me.Label41.Text = "7. Press Output Format (F3), set real-time format to None"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(8, 196)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(595, 24)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "6. Press Setup (F2), Comms (F2), RT O/P Baud (F2) & set to match CYDAREL baud."
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(8, 172)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(560, 24)
        Me.Label39.TabIndex = 7
        Me.Label39.Text = "5. Press the MENU button"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(16, 126)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(560, 24)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "(This should display a message ""Waiting for serial transfer"")"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(8, 147)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(560, 24)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "4. Switch On EVLATEC Pro unit && wait to boot up"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(8, 104)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(560, 24)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "3. Press the Capture button within CYDAREL (Step 1)"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(8, 80)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(560, 24)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "2. Select the desired download directory within CYDAREL (Step 1)"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(8, 56)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(560, 24)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "1. Set COM Port and Baud Rate within CYDAREL (Step 1)"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(8, 32)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(612, 32)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "To ensure successful operation of this download facility on your computer, please" & _
        " setup the following :-"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Sienna
        Me.Label32.Location = New System.Drawing.Point(8, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(360, 24)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Please read the following instructions carefully"
        '
        'tpStep1
        '
        Me.tpStep1.Controls.Add(Me.gbOutput)
        Me.tpStep1.Controls.Add(Me.gbDirBrowseStep1)
        Me.tpStep1.Controls.Add(Me.gbPort)
        Me.tpStep1.Location = New System.Drawing.Point(4, 25)
        Me.tpStep1.Name = "tpStep1"
        Me.tpStep1.Size = New System.Drawing.Size(636, 321)
        Me.tpStep1.TabIndex = 1
        Me.tpStep1.Tag = "1"
        Me.tpStep1.Text = "Step1"
        '
        'gbOutput
        '
        Me.gbOutput.Controls.Add(Me.txtReceive)
        Me.gbOutput.Location = New System.Drawing.Point(8, 128)
        Me.gbOutput.Name = "gbOutput"
        Me.gbOutput.Size = New System.Drawing.Size(605, 176)
        Me.gbOutput.TabIndex = 12
        Me.gbOutput.TabStop = False
        '
        'txtReceive
        '
        Me.txtReceive.AcceptsReturn = True
        Me.txtReceive.BackColor = System.Drawing.SystemColors.Window
        Me.txtReceive.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReceive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReceive.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReceive.Location = New System.Drawing.Point(8, 8)
        Me.txtReceive.MaxLength = 0
        Me.txtReceive.Multiline = True
        Me.txtReceive.Name = "txtReceive"
        Me.txtReceive.ReadOnly = True
        Me.txtReceive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReceive.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReceive.Size = New System.Drawing.Size(590, 161)
        Me.txtReceive.TabIndex = 63
        '
        'gbDirBrowseStep1
        '
        Me.gbDirBrowseStep1.Controls.Add(Me.btnDBrowseStep1)
        Me.gbDirBrowseStep1.Controls.Add(Me.txtDirectoryStep1)
        Me.gbDirBrowseStep1.Location = New System.Drawing.Point(8, 64)
        Me.gbDirBrowseStep1.Name = "gbDirBrowseStep1"
        Me.gbDirBrowseStep1.Size = New System.Drawing.Size(605, 56)
        Me.gbDirBrowseStep1.TabIndex = 10
        Me.gbDirBrowseStep1.TabStop = False
        Me.gbDirBrowseStep1.Text = "Download directory"
        '
        'btnDBrowseStep1
        '
        Me.btnDBrowseStep1.Location = New System.Drawing.Point(520, 24)
        Me.btnDBrowseStep1.Name = "btnDBrowseStep1"
        Me.btnDBrowseStep1.Size = New System.Drawing.Size(64, 20)
        Me.btnDBrowseStep1.TabIndex = 2
        Me.btnDBrowseStep1.Text = "Browse..."
        '
        'txtDirectoryStep1
        '
        Me.txtDirectoryStep1.Enabled = False
        Me.txtDirectoryStep1.Location = New System.Drawing.Point(16, 24)
        Me.txtDirectoryStep1.MaxLength = 255
        Me.txtDirectoryStep1.Name = "txtDirectoryStep1"
        Me.txtDirectoryStep1.Size = New System.Drawing.Size(490, 20)
        Me.txtDirectoryStep1.TabIndex = 3
        '
        'gbPort
        '
        Me.gbPort.Controls.Add(Me.lblTime)
        Me.gbPort.Controls.Add(Me.lblElapsed)
        Me.gbPort.Controls.Add(Me.btnCapture)
        Me.gbPort.Controls.Add(Me.Label5)
        Me.gbPort.Controls.Add(Me.cmbPorts)
        Me.gbPort.Controls.Add(Me.cmbBaudRate)
        Me.gbPort.Controls.Add(Me.Label2)
        Me.gbPort.Location = New System.Drawing.Point(8, 8)
        Me.gbPort.Name = "gbPort"
        Me.gbPort.Size = New System.Drawing.Size(605, 48)
        Me.gbPort.TabIndex = 9
        Me.gbPort.TabStop = False
        Me.gbPort.Text = "Serial transfer configuration"
        '
        'lblTime
        '
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(480, 20)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(56, 16)
        Me.lblTime.TabIndex = 11
        Me.lblTime.Text = "00:00:00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblElapsed
        '
        Me.lblElapsed.Location = New System.Drawing.Point(400, 18)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(80, 16)
        Me.lblElapsed.TabIndex = 10
        Me.lblElapsed.Text = "Elapsed time :"
        Me.lblElapsed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCapture
        '
        Me.btnCapture.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnCapture.Location = New System.Drawing.Point(312, 16)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(64, 20)
        Me.btnCapture.TabIndex = 9
        Me.btnCapture.Text = "Capture"
        Me.btnCapture.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(160, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Baud Rate "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbPorts
        '
        Me.cmbPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPorts.Location = New System.Drawing.Point(88, 16)
        Me.cmbPorts.Name = "cmbPorts"
        Me.cmbPorts.Size = New System.Drawing.Size(64, 21)
        Me.cmbPorts.TabIndex = 7
        '
        'cmbBaudRate
        '
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.Location = New System.Drawing.Point(224, 16)
        Me.cmbBaudRate.MaxDropDownItems = 10
        Me.cmbBaudRate.Name = "cmbBaudRate"
        Me.cmbBaudRate.Size = New System.Drawing.Size(80, 21)
        Me.cmbBaudRate.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "COM Port"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpStep2
        '
        Me.tpStep2.Controls.Add(Me.GroupBox1)
        Me.tpStep2.Controls.Add(Me.grpSelectFiles)
        Me.tpStep2.Location = New System.Drawing.Point(4, 25)
        Me.tpStep2.Name = "tpStep2"
        Me.tpStep2.Size = New System.Drawing.Size(636, 321)
        Me.tpStep2.TabIndex = 2
        Me.tpStep2.Tag = "3"
        Me.tpStep2.Text = "Step2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDirectoryStep2)
        Me.GroupBox1.Controls.Add(Me.btnDBrowseStep2)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(605, 64)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Source directory"
        '
        'txtDirectoryStep2
        '
        Me.txtDirectoryStep2.Enabled = False
        Me.txtDirectoryStep2.Location = New System.Drawing.Point(16, 24)
        Me.txtDirectoryStep2.MaxLength = 255
        Me.txtDirectoryStep2.Name = "txtDirectoryStep2"
        Me.txtDirectoryStep2.Size = New System.Drawing.Size(446, 20)
        Me.txtDirectoryStep2.TabIndex = 1
        '
        'btnDBrowseStep2
        '
        Me.btnDBrowseStep2.Location = New System.Drawing.Point(490, 24)
        Me.btnDBrowseStep2.Name = "btnDBrowseStep2"
        Me.btnDBrowseStep2.Size = New System.Drawing.Size(64, 20)
        Me.btnDBrowseStep2.TabIndex = 0
        Me.btnDBrowseStep2.Text = "Browse..."
        '
        'grpSelectFiles
        '
        Me.grpSelectFiles.Controls.Add(Me.lblSelected)
        Me.grpSelectFiles.Controls.Add(Me.lblNoOfAvailable)
        Me.grpSelectFiles.Controls.Add(Me.lvAvailable)
        Me.grpSelectFiles.Controls.Add(Me.lvSelected)
        Me.grpSelectFiles.Controls.Add(Me.btnDeselect)
        Me.grpSelectFiles.Controls.Add(Me.btnAllOrNone)
        Me.grpSelectFiles.Controls.Add(Me.btnSelect)
        Me.grpSelectFiles.Location = New System.Drawing.Point(8, 80)
        Me.grpSelectFiles.Name = "grpSelectFiles"
        Me.grpSelectFiles.Size = New System.Drawing.Size(605, 224)
        Me.grpSelectFiles.TabIndex = 2
        Me.grpSelectFiles.TabStop = False
        Me.grpSelectFiles.Text = "Select file(s) to process"
        '
        'lblSelected
        '
        Me.lblSelected.Location = New System.Drawing.Point(344, 201)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(152, 16)
        Me.lblSelected.TabIndex = 17
        '
        'lblNoOfAvailable
        '
        Me.lblNoOfAvailable.Location = New System.Drawing.Point(75, 201)
        Me.lblNoOfAvailable.Name = "lblNoOfAvailable"
        Me.lblNoOfAvailable.Size = New System.Drawing.Size(152, 16)
        Me.lblNoOfAvailable.TabIndex = 16
        '
        'lvAvailable
        '
        Me.lvAvailable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AvailableFileName})
        Me.lvAvailable.FullRowSelect = True
        Me.lvAvailable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAvailable.Location = New System.Drawing.Point(67, 19)
        Me.lvAvailable.Name = "lvAvailable"
        Me.lvAvailable.Size = New System.Drawing.Size(181, 176)
        Me.lvAvailable.TabIndex = 15
        Me.lvAvailable.UseCompatibleStateImageBehavior = False
        Me.lvAvailable.View = System.Windows.Forms.View.Details
        '
        'AvailableFileName
        '
        Me.AvailableFileName.Width = 160
        '
        'lvSelected
        '
        Me.lvSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SelectedFileName})
        Me.lvSelected.FullRowSelect = True
        Me.lvSelected.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelected.Location = New System.Drawing.Point(338, 19)
        Me.lvSelected.Name = "lvSelected"
        Me.lvSelected.Size = New System.Drawing.Size(184, 176)
        Me.lvSelected.TabIndex = 14
        Me.lvSelected.UseCompatibleStateImageBehavior = False
        Me.lvSelected.View = System.Windows.Forms.View.Details
        '
        'SelectedFileName
        '
        Me.SelectedFileName.Text = ""
        Me.SelectedFileName.Width = 160
        '
        'btnDeselect
        '
        Me.btnDeselect.Location = New System.Drawing.Point(256, 123)
        Me.btnDeselect.Name = "btnDeselect"
        Me.btnDeselect.Size = New System.Drawing.Size(75, 20)
        Me.btnDeselect.TabIndex = 11
        Me.btnDeselect.Text = "<<"
        '
        'btnAllOrNone
        '
        Me.btnAllOrNone.Location = New System.Drawing.Point(256, 91)
        Me.btnAllOrNone.Name = "btnAllOrNone"
        Me.btnAllOrNone.Size = New System.Drawing.Size(75, 20)
        Me.btnAllOrNone.TabIndex = 10
        Me.btnAllOrNone.Text = "<< >>"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(256, 59)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 20)
        Me.btnSelect.TabIndex = 9
        Me.btnSelect.Text = ">>"
        '
        'tpStep3
        '
        Me.tpStep3.Controls.Add(Me.gbFileSection)
        Me.tpStep3.Location = New System.Drawing.Point(4, 25)
        Me.tpStep3.Name = "tpStep3"
        Me.tpStep3.Size = New System.Drawing.Size(636, 321)
        Me.tpStep3.TabIndex = 3
        Me.tpStep3.Tag = "4"
        Me.tpStep3.Text = "Step3"
        '
        'gbFileSection
        '
        Me.gbFileSection.Controls.Add(Me.gbSperoidal)
        Me.gbFileSection.Controls.Add(Me.gbGrid)
        Me.gbFileSection.Controls.Add(Me.gbFileInfo)
        Me.gbFileSection.Controls.Add(Me.lvProcessing)
        Me.gbFileSection.Controls.Add(Me.Label1)
        Me.gbFileSection.Location = New System.Drawing.Point(0, 3)
        Me.gbFileSection.Name = "gbFileSection"
        Me.gbFileSection.Size = New System.Drawing.Size(633, 316)
        Me.gbFileSection.TabIndex = 1
        Me.gbFileSection.TabStop = False
        '
        'gbSperoidal
        '
        Me.gbSperoidal.Controls.Add(Me.btnWGS84)
        Me.gbSperoidal.Controls.Add(Me.txtScale)
        Me.gbSperoidal.Controls.Add(Me.Label27)
        Me.gbSperoidal.Controls.Add(Me.txt1F)
        Me.gbSperoidal.Controls.Add(Me.Label26)
        Me.gbSperoidal.Controls.Add(Me.txtA)
        Me.gbSperoidal.Controls.Add(Me.Label25)
        Me.gbSperoidal.Controls.Add(Me.txtRz)
        Me.gbSperoidal.Controls.Add(Me.Label21)
        Me.gbSperoidal.Controls.Add(Me.txtRy)
        Me.gbSperoidal.Controls.Add(Me.Label22)
        Me.gbSperoidal.Controls.Add(Me.txtDz)
        Me.gbSperoidal.Controls.Add(Me.Label20)
        Me.gbSperoidal.Controls.Add(Me.txtDy)
        Me.gbSperoidal.Controls.Add(Me.Label3)
        Me.gbSperoidal.Controls.Add(Me.btnSpheroidSettings)
        Me.gbSperoidal.Controls.Add(Me.txtRx)
        Me.gbSperoidal.Controls.Add(Me.Label23)
        Me.gbSperoidal.Controls.Add(Me.txtDx)
        Me.gbSperoidal.Controls.Add(Me.Label24)
        Me.gbSperoidal.Location = New System.Drawing.Point(304, 128)
        Me.gbSperoidal.Name = "gbSperoidal"
        Me.gbSperoidal.Size = New System.Drawing.Size(311, 176)
        Me.gbSperoidal.TabIndex = 18
        Me.gbSperoidal.TabStop = False
        Me.gbSperoidal.Text = "Spheroidal Transformations"
        '
        'btnWGS84
        '
        Me.btnWGS84.Location = New System.Drawing.Point(136, 144)
        Me.btnWGS84.Name = "btnWGS84"
        Me.btnWGS84.Size = New System.Drawing.Size(56, 20)
        Me.btnWGS84.TabIndex = 28
        Me.btnWGS84.Text = "WGS-84"
        '
        'txtScale
        '
        Me.txtScale.Location = New System.Drawing.Point(184, 96)
        Me.txtScale.MaxLength = 11
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(72, 20)
        Me.txtScale.TabIndex = 27
        Me.txtScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(144, 98)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 16)
        Me.Label27.TabIndex = 26
        Me.Label27.Text = "Scale"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt1F
        '
        Me.txt1F.Location = New System.Drawing.Point(40, 144)
        Me.txt1F.MaxLength = 13
        Me.txt1F.Name = "txt1F"
        Me.txt1F.Size = New System.Drawing.Size(88, 20)
        Me.txt1F.TabIndex = 25
        Me.txt1F.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(16, 144)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 16)
        Me.Label26.TabIndex = 24
        Me.Label26.Text = "1/F"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(40, 120)
        Me.txtA.MaxLength = 11
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(88, 20)
        Me.txtA.TabIndex = 23
        Me.txtA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 120)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 16)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "A"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRz
        '
        Me.txtRz.Location = New System.Drawing.Point(184, 72)
        Me.txtRz.MaxLength = 11
        Me.txtRz.Name = "txtRz"
        Me.txtRz.Size = New System.Drawing.Size(72, 20)
        Me.txtRz.TabIndex = 21
        Me.txtRz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(160, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 16)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Rz"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRy
        '
        Me.txtRy.Location = New System.Drawing.Point(184, 48)
        Me.txtRy.MaxLength = 11
        Me.txtRy.Name = "txtRy"
        Me.txtRy.Size = New System.Drawing.Size(72, 20)
        Me.txtRy.TabIndex = 19
        Me.txtRy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(160, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 16)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "Ry"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDz
        '
        Me.txtDz.Location = New System.Drawing.Point(56, 72)
        Me.txtDz.MaxLength = 11
        Me.txtDz.Name = "txtDz"
        Me.txtDz.Size = New System.Drawing.Size(72, 20)
        Me.txtDz.TabIndex = 17
        Me.txtDz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(32, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Dz"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDy
        '
        Me.txtDy.Location = New System.Drawing.Point(56, 48)
        Me.txtDy.MaxLength = 11
        Me.txtDy.Name = "txtDy"
        Me.txtDy.Size = New System.Drawing.Size(72, 20)
        Me.txtDy.TabIndex = 15
        Me.txtDy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Dy"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSpheroidSettings
        '
        Me.btnSpheroidSettings.Location = New System.Drawing.Point(200, 144)
        Me.btnSpheroidSettings.Name = "btnSpheroidSettings"
        Me.btnSpheroidSettings.Size = New System.Drawing.Size(56, 20)
        Me.btnSpheroidSettings.TabIndex = 13
        Me.btnSpheroidSettings.Text = "Settings"
        '
        'txtRx
        '
        Me.txtRx.Location = New System.Drawing.Point(184, 22)
        Me.txtRx.MaxLength = 11
        Me.txtRx.Name = "txtRx"
        Me.txtRx.Size = New System.Drawing.Size(72, 20)
        Me.txtRx.TabIndex = 5
        Me.txtRx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(160, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 16)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "Rx"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDx
        '
        Me.txtDx.Location = New System.Drawing.Point(56, 22)
        Me.txtDx.MaxLength = 11
        Me.txtDx.Name = "txtDx"
        Me.txtDx.Size = New System.Drawing.Size(72, 20)
        Me.txtDx.TabIndex = 3
        Me.txtDx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(32, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 16)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Dx"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbGrid
        '
        Me.gbGrid.Controls.Add(Me.txtZoneNo)
        Me.gbGrid.Controls.Add(Me.lblZoneNo)
        Me.gbGrid.Controls.Add(Me.txtCM)
        Me.gbGrid.Controls.Add(Me.Label29)
        Me.gbGrid.Controls.Add(Me.btnUTM)
        Me.gbGrid.Controls.Add(Me.txtCMScale)
        Me.gbGrid.Controls.Add(Me.Label19)
        Me.gbGrid.Controls.Add(Me.btnGridSetting)
        Me.gbGrid.Controls.Add(Me.txtLon0)
        Me.gbGrid.Controls.Add(Me.Label17)
        Me.gbGrid.Controls.Add(Me.txtLat0)
        Me.gbGrid.Controls.Add(Me.Label18)
        Me.gbGrid.Controls.Add(Me.txtNorthing)
        Me.gbGrid.Controls.Add(Me.Label16)
        Me.gbGrid.Controls.Add(Me.txtEasting)
        Me.gbGrid.Controls.Add(Me.Label15)
        Me.gbGrid.Controls.Add(Me.txtZoneWidth)
        Me.gbGrid.Controls.Add(Me.Label14)
        Me.gbGrid.Location = New System.Drawing.Point(16, 128)
        Me.gbGrid.Name = "gbGrid"
        Me.gbGrid.Size = New System.Drawing.Size(280, 176)
        Me.gbGrid.TabIndex = 17
        Me.gbGrid.TabStop = False
        Me.gbGrid.Text = "Grid Parameters"
        '
        'txtZoneNo
        '
        Me.txtZoneNo.Location = New System.Drawing.Point(232, 112)
        Me.txtZoneNo.MaxLength = 9
        Me.txtZoneNo.Name = "txtZoneNo"
        Me.txtZoneNo.ReadOnly = True
        Me.txtZoneNo.Size = New System.Drawing.Size(40, 20)
        Me.txtZoneNo.TabIndex = 33
        Me.txtZoneNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblZoneNo
        '
        Me.lblZoneNo.Location = New System.Drawing.Point(152, 114)
        Me.lblZoneNo.Name = "lblZoneNo"
        Me.lblZoneNo.Size = New System.Drawing.Size(80, 16)
        Me.lblZoneNo.TabIndex = 32
        Me.lblZoneNo.Text = "Zone Number"
        Me.lblZoneNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCM
        '
        Me.txtCM.Location = New System.Drawing.Point(112, 112)
        Me.txtCM.MaxLength = 9
        Me.txtCM.Name = "txtCM"
        Me.txtCM.ReadOnly = True
        Me.txtCM.Size = New System.Drawing.Size(40, 20)
        Me.txtCM.TabIndex = 31
        Me.txtCM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 114)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 16)
        Me.Label29.TabIndex = 30
        Me.Label29.Text = "Central Meridian"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnUTM
        '
        Me.btnUTM.Enabled = False
        Me.btnUTM.Location = New System.Drawing.Point(152, 144)
        Me.btnUTM.Name = "btnUTM"
        Me.btnUTM.Size = New System.Drawing.Size(56, 20)
        Me.btnUTM.TabIndex = 29
        Me.btnUTM.Text = "UTM"
        Me.btnUTM.Visible = False
        '
        'txtCMScale
        '
        Me.txtCMScale.Location = New System.Drawing.Point(208, 24)
        Me.txtCMScale.MaxLength = 9
        Me.txtCMScale.Name = "txtCMScale"
        Me.txtCMScale.ReadOnly = True
        Me.txtCMScale.Size = New System.Drawing.Size(64, 20)
        Me.txtCMScale.TabIndex = 15
        Me.txtCMScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(152, 26)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "CMScale"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnGridSetting
        '
        Me.btnGridSetting.Enabled = False
        Me.btnGridSetting.Location = New System.Drawing.Point(216, 144)
        Me.btnGridSetting.Name = "btnGridSetting"
        Me.btnGridSetting.Size = New System.Drawing.Size(56, 20)
        Me.btnGridSetting.TabIndex = 13
        Me.btnGridSetting.Text = "Settings"
        Me.btnGridSetting.Visible = False
        '
        'txtLon0
        '
        Me.txtLon0.Location = New System.Drawing.Point(208, 72)
        Me.txtLon0.MaxLength = 9
        Me.txtLon0.Name = "txtLon0"
        Me.txtLon0.ReadOnly = True
        Me.txtLon0.Size = New System.Drawing.Size(64, 20)
        Me.txtLon0.TabIndex = 11
        Me.txtLon0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(167, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 18)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Lon 0"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLat0
        '
        Me.txtLat0.Location = New System.Drawing.Point(208, 48)
        Me.txtLat0.MaxLength = 9
        Me.txtLat0.Name = "txtLat0"
        Me.txtLat0.ReadOnly = True
        Me.txtLat0.Size = New System.Drawing.Size(64, 20)
        Me.txtLat0.TabIndex = 9
        Me.txtLat0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(168, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 16)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Lat 0"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNorthing
        '
        Me.txtNorthing.Location = New System.Drawing.Point(88, 72)
        Me.txtNorthing.MaxLength = 9
        Me.txtNorthing.Name = "txtNorthing"
        Me.txtNorthing.ReadOnly = True
        Me.txtNorthing.Size = New System.Drawing.Size(64, 20)
        Me.txtNorthing.TabIndex = 7
        Me.txtNorthing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 72)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "False Northing"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEasting
        '
        Me.txtEasting.Location = New System.Drawing.Point(88, 48)
        Me.txtEasting.MaxLength = 9
        Me.txtEasting.Name = "txtEasting"
        Me.txtEasting.ReadOnly = True
        Me.txtEasting.Size = New System.Drawing.Size(64, 20)
        Me.txtEasting.TabIndex = 5
        Me.txtEasting.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "False Easting"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtZoneWidth
        '
        Me.txtZoneWidth.Location = New System.Drawing.Point(88, 24)
        Me.txtZoneWidth.MaxLength = 9
        Me.txtZoneWidth.Name = "txtZoneWidth"
        Me.txtZoneWidth.ReadOnly = True
        Me.txtZoneWidth.Size = New System.Drawing.Size(64, 20)
        Me.txtZoneWidth.TabIndex = 3
        Me.txtZoneWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(24, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Zone Width"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbFileInfo
        '
        Me.gbFileInfo.Controls.Add(Me.txtAccVel)
        Me.gbFileInfo.Controls.Add(Me.Label13)
        Me.gbFileInfo.Controls.Add(Me.txtDraftB)
        Me.gbFileInfo.Controls.Add(Me.Label12)
        Me.gbFileInfo.Controls.Add(Me.txtDraftA)
        Me.gbFileInfo.Controls.Add(Me.Label11)
        Me.gbFileInfo.Controls.Add(Me.txtEchos)
        Me.gbFileInfo.Controls.Add(Me.Label10)
        Me.gbFileInfo.Controls.Add(Me.txtDataPnts)
        Me.gbFileInfo.Controls.Add(Me.Label9)
        Me.gbFileInfo.Controls.Add(Me.txtFileDate)
        Me.gbFileInfo.Controls.Add(Me.Label4)
        Me.gbFileInfo.Location = New System.Drawing.Point(184, 26)
        Me.gbFileInfo.Name = "gbFileInfo"
        Me.gbFileInfo.Size = New System.Drawing.Size(431, 94)
        Me.gbFileInfo.TabIndex = 16
        Me.gbFileInfo.TabStop = False
        Me.gbFileInfo.Visible = False
        '
        'txtAccVel
        '
        Me.txtAccVel.Location = New System.Drawing.Point(264, 64)
        Me.txtAccVel.Name = "txtAccVel"
        Me.txtAccVel.ReadOnly = True
        Me.txtAccVel.Size = New System.Drawing.Size(120, 20)
        Me.txtAccVel.TabIndex = 11
        Me.txtAccVel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(192, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "S/V"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDraftB
        '
        Me.txtDraftB.Location = New System.Drawing.Point(264, 38)
        Me.txtDraftB.Name = "txtDraftB"
        Me.txtDraftB.ReadOnly = True
        Me.txtDraftB.Size = New System.Drawing.Size(64, 20)
        Me.txtDraftB.TabIndex = 9
        Me.txtDraftB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(192, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 16)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "E/S Draft B"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDraftA
        '
        Me.txtDraftA.Location = New System.Drawing.Point(264, 16)
        Me.txtDraftA.Name = "txtDraftA"
        Me.txtDraftA.ReadOnly = True
        Me.txtDraftA.Size = New System.Drawing.Size(64, 20)
        Me.txtDraftA.TabIndex = 7
        Me.txtDraftA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(192, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "E/S Draft A"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEchos
        '
        Me.txtEchos.Location = New System.Drawing.Point(96, 64)
        Me.txtEchos.Name = "txtEchos"
        Me.txtEchos.ReadOnly = True
        Me.txtEchos.Size = New System.Drawing.Size(88, 20)
        Me.txtEchos.TabIndex = 5
        Me.txtEchos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Echosounder(s)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDataPnts
        '
        Me.txtDataPnts.Location = New System.Drawing.Point(96, 38)
        Me.txtDataPnts.Name = "txtDataPnts"
        Me.txtDataPnts.ReadOnly = True
        Me.txtDataPnts.Size = New System.Drawing.Size(88, 20)
        Me.txtDataPnts.TabIndex = 3
        Me.txtDataPnts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Data Points"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFileDate
        '
        Me.txtFileDate.Location = New System.Drawing.Point(96, 16)
        Me.txtFileDate.Name = "txtFileDate"
        Me.txtFileDate.ReadOnly = True
        Me.txtFileDate.Size = New System.Drawing.Size(88, 20)
        Me.txtFileDate.TabIndex = 1
        Me.txtFileDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "File Date"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvProcessing
        '
        Me.lvProcessing.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvProcessing.FullRowSelect = True
        Me.lvProcessing.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvProcessing.Location = New System.Drawing.Point(16, 32)
        Me.lvProcessing.MultiSelect = False
        Me.lvProcessing.Name = "lvProcessing"
        Me.lvProcessing.Size = New System.Drawing.Size(160, 88)
        Me.lvProcessing.TabIndex = 15
        Me.lvProcessing.UseCompatibleStateImageBehavior = False
        Me.lvProcessing.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 155
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Click file to view details :"
        '
        'tpStep4
        '
        Me.tpStep4.Controls.Add(Me.btnViewSummary)
        Me.tpStep4.Controls.Add(Me.gbProcess)
        Me.tpStep4.Controls.Add(Me.pbProcess)
        Me.tpStep4.Location = New System.Drawing.Point(4, 25)
        Me.tpStep4.Name = "tpStep4"
        Me.tpStep4.Size = New System.Drawing.Size(636, 321)
        Me.tpStep4.TabIndex = 4
        Me.tpStep4.Tag = "5"
        Me.tpStep4.Text = "Step4"
        '
        'btnViewSummary
        '
        Me.btnViewSummary.Location = New System.Drawing.Point(480, 282)
        Me.btnViewSummary.Name = "btnViewSummary"
        Me.btnViewSummary.Size = New System.Drawing.Size(96, 23)
        Me.btnViewSummary.TabIndex = 2
        Me.btnViewSummary.Text = "View Summary"
        '
        'gbProcess
        '
        Me.gbProcess.Controls.Add(Me.CheckBoxEnEnvelop)
        Me.gbProcess.Controls.Add(Me.udUtcOffset)
        Me.gbProcess.Controls.Add(Me.HeightFilterDepthCtrl)
        Me.gbProcess.Controls.Add(Me.LabelHeightFilter)
        Me.gbProcess.Controls.Add(Me.lblUtcText)
        Me.gbProcess.Controls.Add(Me.txtLatency)
        Me.gbProcess.Controls.Add(Me.Label30)
        Me.gbProcess.Controls.Add(Me.txtAntHgt)
        Me.gbProcess.Controls.Add(Me.lblOutputFormatMsg)
        Me.gbProcess.Controls.Add(Me.cbJulianDate)
        Me.gbProcess.Controls.Add(Me.lblFilterDesc)
        Me.gbProcess.Controls.Add(Me.btnOutputDir)
        Me.gbProcess.Controls.Add(Me.Label28)
        Me.gbProcess.Controls.Add(Me.txtOutputDir)
        Me.gbProcess.Controls.Add(Me.lblStatus)
        Me.gbProcess.Controls.Add(Me.cbInterpolate)
        Me.gbProcess.Controls.Add(Me.Label8)
        Me.gbProcess.Controls.Add(Me.Label7)
        Me.gbProcess.Controls.Add(Me.cmbFilters)
        Me.gbProcess.Controls.Add(Me.cmbOutputFormat)
        Me.gbProcess.Controls.Add(Me.lblProcessStatus)
        Me.gbProcess.Controls.Add(Me.Label6)
        Me.gbProcess.Controls.Add(Me.txtOutputFileName)
        Me.gbProcess.Controls.Add(Me.lblrawfilename)
        Me.gbProcess.Controls.Add(Me.txtRawFileName)
        Me.gbProcess.Location = New System.Drawing.Point(8, 8)
        Me.gbProcess.Name = "gbProcess"
        Me.gbProcess.Size = New System.Drawing.Size(603, 244)
        Me.gbProcess.TabIndex = 1
        Me.gbProcess.TabStop = False
        '
        'CheckBoxEnEnvelop
        '
        Me.CheckBoxEnEnvelop.AutoSize = True
        Me.CheckBoxEnEnvelop.Checked = True
        Me.CheckBoxEnEnvelop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnEnvelop.Location = New System.Drawing.Point(212, 106)
        Me.CheckBoxEnEnvelop.Name = "CheckBoxEnEnvelop"
        Me.CheckBoxEnEnvelop.Size = New System.Drawing.Size(161, 17)
        Me.CheckBoxEnEnvelop.TabIndex = 28
        Me.CheckBoxEnEnvelop.Text = "Generate BIN(Envelope) File"
        Me.CheckBoxEnEnvelop.UseVisualStyleBackColor = True
        Me.CheckBoxEnEnvelop.Visible = False
        '
        'udUtcOffset
        '
        Me.udUtcOffset.DecimalPlaces = 1
        Me.udUtcOffset.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.udUtcOffset.Location = New System.Drawing.Point(541, 107)
        Me.udUtcOffset.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.udUtcOffset.Minimum = New Decimal(New Integer() {15, 0, 0, -2147483648})
        Me.udUtcOffset.Name = "udUtcOffset"
        Me.udUtcOffset.Size = New System.Drawing.Size(57, 20)
        Me.udUtcOffset.TabIndex = 27
        Me.udUtcOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udUtcOffset.Visible = False
        '
        'HeightFilterDepthCtrl
        '
        Me.HeightFilterDepthCtrl.Location = New System.Drawing.Point(541, 156)
        Me.HeightFilterDepthCtrl.Maximum = New Decimal(New Integer() {240, 0, 0, 0})
        Me.HeightFilterDepthCtrl.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.HeightFilterDepthCtrl.Name = "HeightFilterDepthCtrl"
        Me.HeightFilterDepthCtrl.Size = New System.Drawing.Size(56, 20)
        Me.HeightFilterDepthCtrl.TabIndex = 26
        Me.HeightFilterDepthCtrl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.HeightFilterDepthCtrl.Value = New Decimal(New Integer() {60, 0, 0, 0})
        Me.HeightFilterDepthCtrl.Visible = False
        '
        'LabelHeightFilter
        '
        Me.LabelHeightFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHeightFilter.Location = New System.Drawing.Point(443, 154)
        Me.LabelHeightFilter.Name = "LabelHeightFilter"
        Me.LabelHeightFilter.Size = New System.Drawing.Size(94, 22)
        Me.LabelHeightFilter.TabIndex = 25
        Me.LabelHeightFilter.Text = "Set tide filter size:"
        Me.LabelHeightFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelHeightFilter.Visible = False
        '
        'lblUtcText
        '
        Me.lblUtcText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtcText.Location = New System.Drawing.Point(333, 105)
        Me.lblUtcText.Name = "lblUtcText"
        Me.lblUtcText.Size = New System.Drawing.Size(204, 22)
        Me.lblUtcText.TabIndex = 24
        Me.lblUtcText.Text = "Enter offset in hours from UTC (+/-):"
        Me.lblUtcText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUtcText.Visible = False
        '
        'txtLatency
        '
        Me.txtLatency.Location = New System.Drawing.Point(110, 131)
        Me.txtLatency.MaxLength = 4
        Me.txtLatency.Name = "txtLatency"
        Me.txtLatency.Size = New System.Drawing.Size(96, 20)
        Me.txtLatency.TabIndex = 21
        Me.txtLatency.Text = "0"
        Me.txtLatency.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ttJulianCal.SetToolTip(Me.txtLatency, "Enter a value for latency in milliseconds")
        Me.txtLatency.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(49, 133)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 16)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Latency"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label30.Visible = False
        '
        'txtAntHgt
        '
        Me.txtAntHgt.BackColor = System.Drawing.Color.Tomato
        Me.txtAntHgt.Location = New System.Drawing.Point(541, 132)
        Me.txtAntHgt.MaxLength = 6
        Me.txtAntHgt.Name = "txtAntHgt"
        Me.txtAntHgt.Size = New System.Drawing.Size(56, 20)
        Me.txtAntHgt.TabIndex = 19
        Me.txtAntHgt.Text = "0.00"
        Me.txtAntHgt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtAntHgt.Visible = False
        '
        'lblOutputFormatMsg
        '
        Me.lblOutputFormatMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFormatMsg.Location = New System.Drawing.Point(196, 130)
        Me.lblOutputFormatMsg.Name = "lblOutputFormatMsg"
        Me.lblOutputFormatMsg.Size = New System.Drawing.Size(341, 22)
        Me.lblOutputFormatMsg.TabIndex = 18
        Me.lblOutputFormatMsg.Text = "Enter GNSS antenna height above water line on survey vessel (m):"
        Me.lblOutputFormatMsg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblOutputFormatMsg.Visible = False
        '
        'cbJulianDate
        '
        Me.cbJulianDate.Location = New System.Drawing.Point(354, 53)
        Me.cbJulianDate.Name = "cbJulianDate"
        Me.cbJulianDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbJulianDate.Size = New System.Drawing.Size(136, 16)
        Me.cbJulianDate.TabIndex = 3
        Me.cbJulianDate.Text = "Create new subfolder"
        Me.ttJulianCal.SetToolTip(Me.cbJulianDate, "Automatic creation of Julian Calendar subfolder")
        '
        'lblFilterDesc
        '
        Me.lblFilterDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterDesc.Location = New System.Drawing.Point(213, 159)
        Me.lblFilterDesc.Name = "lblFilterDesc"
        Me.lblFilterDesc.Size = New System.Drawing.Size(195, 33)
        Me.lblFilterDesc.TabIndex = 15
        Me.lblFilterDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOutputDir
        '
        Me.btnOutputDir.Location = New System.Drawing.Point(497, 72)
        Me.btnOutputDir.Name = "btnOutputDir"
        Me.btnOutputDir.Size = New System.Drawing.Size(77, 20)
        Me.btnOutputDir.TabIndex = 2
        Me.btnOutputDir.Text = "Browse..."
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(17, 74)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(88, 16)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "Output Directory"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOutputDir
        '
        Me.txtOutputDir.Enabled = False
        Me.txtOutputDir.Location = New System.Drawing.Point(110, 72)
        Me.txtOutputDir.Name = "txtOutputDir"
        Me.txtOutputDir.Size = New System.Drawing.Size(381, 20)
        Me.txtOutputDir.TabIndex = 14
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(304, 26)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(104, 16)
        Me.lblStatus.TabIndex = 11
        '
        'cbInterpolate
        '
        Me.cbInterpolate.Location = New System.Drawing.Point(110, 189)
        Me.cbInterpolate.Name = "cbInterpolate"
        Me.cbInterpolate.Size = New System.Drawing.Size(120, 24)
        Me.cbInterpolate.TabIndex = 6
        Me.cbInterpolate.Text = "GPS Interpolation"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(42, 168)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Filter Type"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(25, 107)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Output Format"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbFilters
        '
        Me.cmbFilters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilters.Location = New System.Drawing.Point(110, 165)
        Me.cmbFilters.Name = "cmbFilters"
        Me.cmbFilters.Size = New System.Drawing.Size(96, 21)
        Me.cmbFilters.TabIndex = 5
        '
        'cmbOutputFormat
        '
        Me.cmbOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputFormat.Location = New System.Drawing.Point(110, 105)
        Me.cmbOutputFormat.Name = "cmbOutputFormat"
        Me.cmbOutputFormat.Size = New System.Drawing.Size(96, 21)
        Me.cmbOutputFormat.TabIndex = 4
        '
        'lblProcessStatus
        '
        Me.lblProcessStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessStatus.Location = New System.Drawing.Point(8, 218)
        Me.lblProcessStatus.Name = "lblProcessStatus"
        Me.lblProcessStatus.Size = New System.Drawing.Size(248, 16)
        Me.lblProcessStatus.TabIndex = 5
        Me.lblProcessStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(17, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Output Filename"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOutputFileName
        '
        Me.txtOutputFileName.Location = New System.Drawing.Point(110, 48)
        Me.txtOutputFileName.Name = "txtOutputFileName"
        Me.txtOutputFileName.ReadOnly = True
        Me.txtOutputFileName.Size = New System.Drawing.Size(176, 20)
        Me.txtOutputFileName.TabIndex = 1
        '
        'lblrawfilename
        '
        Me.lblrawfilename.Location = New System.Drawing.Point(9, 26)
        Me.lblrawfilename.Name = "lblrawfilename"
        Me.lblrawfilename.Size = New System.Drawing.Size(96, 16)
        Me.lblrawfilename.TabIndex = 1
        Me.lblrawfilename.Text = "Source Filename"
        Me.lblrawfilename.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRawFileName
        '
        Me.txtRawFileName.Location = New System.Drawing.Point(110, 24)
        Me.txtRawFileName.Name = "txtRawFileName"
        Me.txtRawFileName.ReadOnly = True
        Me.txtRawFileName.Size = New System.Drawing.Size(176, 20)
        Me.txtRawFileName.TabIndex = 0
        '
        'pbProcess
        '
        Me.pbProcess.Location = New System.Drawing.Point(8, 258)
        Me.pbProcess.Name = "pbProcess"
        Me.pbProcess.Size = New System.Drawing.Size(603, 18)
        Me.pbProcess.TabIndex = 0
        '
        'gbNavigation
        '
        Me.gbNavigation.BackColor = System.Drawing.SystemColors.Control
        Me.gbNavigation.Controls.Add(Me.btnBack)
        Me.gbNavigation.Controls.Add(Me.btnNext)
        Me.gbNavigation.Location = New System.Drawing.Point(16, 404)
        Me.gbNavigation.Name = "gbNavigation"
        Me.gbNavigation.Size = New System.Drawing.Size(656, 45)
        Me.gbNavigation.TabIndex = 1
        Me.gbNavigation.TabStop = False
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(480, 14)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 1
        Me.btnBack.Text = "<<  Back"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(561, 14)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "Next  >>"
        '
        'txtSerialOutput
        '
        Me.txtSerialOutput.Location = New System.Drawing.Point(8, 8)
        Me.txtSerialOutput.Name = "txtSerialOutput"
        Me.txtSerialOutput.Size = New System.Drawing.Size(552, 20)
        Me.txtSerialOutput.TabIndex = 0
        Me.txtSerialOutput.Text = "TextBox2"
        '
        'sePortCtrl
        '
        Me.sePortCtrl.ReadBufferSize = 16000
        Me.sePortCtrl.WriteBufferSize = 8192
        '
        'ceeMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(678, 461)
        Me.Controls.Add(Me.gbNavigation)
        Me.Controls.Add(Me.gbTabPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "ceeMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SYTAVEL BridaRel- CYDAREL"
        Me.gbTabPanel.ResumeLayout(False)
        Me.tcMain.ResumeLayout(False)
        Me.tpInit.ResumeLayout(False)
        Me.tpInit.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpStepInstruct.ResumeLayout(False)
        Me.tpStep1.ResumeLayout(False)
        Me.gbOutput.ResumeLayout(False)
        Me.gbOutput.PerformLayout()
        Me.gbDirBrowseStep1.ResumeLayout(False)
        Me.gbDirBrowseStep1.PerformLayout()
        Me.gbPort.ResumeLayout(False)
        Me.tpStep2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSelectFiles.ResumeLayout(False)
        Me.tpStep3.ResumeLayout(False)
        Me.gbFileSection.ResumeLayout(False)
        Me.gbSperoidal.ResumeLayout(False)
        Me.gbSperoidal.PerformLayout()
        Me.gbGrid.ResumeLayout(False)
        Me.gbGrid.PerformLayout()
        Me.gbFileInfo.ResumeLayout(False)
        Me.gbFileInfo.PerformLayout()
        Me.tpStep4.ResumeLayout(False)
        Me.gbProcess.ResumeLayout(False)
        Me.gbProcess.PerformLayout()
        CType(Me.udUtcOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeightFilterDepthCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbNavigation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
