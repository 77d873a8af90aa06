Imports System.IO
Imports System.IO.Ports
Partial Public Class ceeMain
    Inherits Form


    Private Sub ceeMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load all the initial values for the GUI such as:
        Hceemain = Me                                   'Set global instance variable
        lblVersion.Text = "Version " & version          'Set version no
        tcMain.SelectedIndex = 0                        'Initialise
        btnBack.Visible = False                         'Initialise
        isFileSelected = False                          'Initialise (Usage is for ceeDuceer to MiraZo)
        displayUTM()                                    'Display UTM GUI parameters
        displayWGS84()                                  'Display WGS-84 GUI parameters
        ' On version 6 and later, the download file goes under the user's Documents folder, which
        ' is created here if missing. On older systems this method does not set streamFilePath.
        If System.Environment.OSVersion.Version.Major >= 6 Then
            streamFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Sonar Instruments\"
            If Not System.IO.Directory.Exists(streamFilePath) Then
                System.IO.Directory.CreateDirectory(streamFilePath)
            End If
            streamFilePath += "download.dat"
        End If
        timer = New Timer()                             'Initialise global timer
        timer.Interval = 100                            'Initialisation
        showTime(False)                                 'Turns off timer functionality
        loadPorts()                                     'Load available com ports
        populateBaudRates(cmbBaudRate)                  'Populate set baud rats
        populateFilters(cmbFilters)                     'Load available filters in combobox
        populateOutputs(cmbOutputFormat)                'Load avail. output formats in combobox
        If System.Environment.OSVersion.Version.Major < 6 Then
            ' Older systems keep data under the program folder. Neither branch creates the cee
            ' subfolder.
            txtDirectoryStep1.Text = Application.StartupPath + "\data\cee"
        Else
            txtDirectoryStep1.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Sonar Instruments\cee"
        End If
        ' The three directory boxes start equal, and the browse handlers keep them equal.
        txtDirectoryStep2.Text = txtDirectoryStep1.Text                         'Ensure equality
        txtOutputDir.Text = txtDirectoryStep1.Text                              'Ensure equality
        ' This runs after the defaults above, so whatever the saved preferences set takes
        ' precedence.
        setPreferences(loadPreferences())
        btnNext.Text = "Next  >>"                       'Initialise button
        btnNext.Focus()                                     'Set focus on button
        Control.CheckForIllegalCrossThreadCalls = False
        ' Next starts disabled. previousTab disables it again whenever it clears both mode
        ' buttons.
        btnNext.Enabled = False
    End Sub
    ''' <summary>
    ''' Handles the switch between panels for the LeftMask panel set
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub nextTab()
        Dim i As Integer
        Dim isValid As Boolean
        i = tcMain.SelectedIndex        'Get index number for the current tab
        isValid = True                  'Initialise as step valid until proven other
        btnBack.Visible = True          'Ensure back button is visible

        Dim availableOutputs1() As String = {"Evlatec", "HYPACK", "HYPACK RTK"}
        Dim availableOutputs2() As String = {"MIRAZO", "HYPACK", "HYPACK RTK"}
        Dim cnt As Integer

        Select Case i
            Case 0  'Initial Tab  [evlaTec RAW DATA EXTRACTOR KIT vs. FULL CEE SCOPE SYTEM]
                If Me.RadioButtonCeeScope.Checked Then
                    Me.lblMask.Text = "Step 2: Choose which files you wish to process"
                    Me.lblNote.Text = ""
                    lvAvailable.Items.Clear()
                    lvSelected.Items.Clear()
                    Me.loadRawFiles()
                    Me.ensureSelectedItems()
                    Me.txtDirectoryStep2.Refresh()
                    Me.txtDirectoryStep2.ReadOnly = False
                    Me.txtDirectoryStep2.Enabled = True

                    ' MiraZo skips the two download tabs. It jumps to tab 2 here, then the
                    ' common advance at the end moves on to tab 3, which shows the file list just
                    ' loaded above.
                    tcMain.SelectedIndex = i + 2
                    i = tcMain.SelectedIndex()
                Else
                    Me.lblMask.Text = "Download Instructions"
                    Me.btnNext.Text = "Next  >>"
                End If
            Case 1 'stepInstruct()
                Me.lblMask.Text = "Step 1: Download files from EVLATEC PRO via serial port"
                Me.lblNote.Text = ""
                Me.btnNext.Text = "Next  >>"
                Me.txtDirectoryStep1.Refresh()
                Me.txtDirectoryStep1.ReadOnly = False
                Me.txtDirectoryStep1.Enabled = True
            Case 2 'step2()
                Me.lblMask.Text = "Step 2: Choose which files you wish to process"
                Me.lblNote.Text = ""
                lvAvailable.Items.Clear()
                lvSelected.Items.Clear()
                Me.loadRawFiles()
                Me.ensureSelectedItems()
                Me.txtDirectoryStep2.Refresh()
                Me.txtDirectoryStep2.ReadOnly = False
                Me.txtDirectoryStep2.Enabled = True
            Case 3 'step3()
                Me.lblMask.Text = "Step 3: Set your grid parameters and spheroidal transformation settings"
                lblNote.Text = "Note: If not working to WGS-84 Spheroid and/or UTM Grid apply transformation here to fit final projection. Refer to CYDAREL manual for further information"
                Me.ensureSelectedItems()
                Me.btnNext.Text = "Next  >>"
                Me.transferAllFiles(lvSelected, lvProcessing)
                ' This needs at least one selected file, because TopItem is Nothing on an empty
                ' list.
                With lvProcessing.TopItem                   'Set top item in the list as selected
                    .Selected = True
                End With
            Case 4 'step4()

                cmbOutputFormat.Items.Clear()
                If Me.RadioButtonCeeScope.Checked Then
                    ' The two format lists differ only in their first entry. "HYPACK" is at 1 and
                    ' "HYPACK RTK" is at 2 in both, and the index tests in fillSettingsStruct and
                    ' processSelectedData rely on that. Keep this layout if formats are added.
                    For cnt = 0 To availableOutputs2.Length - 1
                        cmbOutputFormat.Items.Add(availableOutputs2(cnt))
                    Next
                Else
                    For cnt = 0 To availableOutputs1.Length - 1
                        cmbOutputFormat.Items.Add(availableOutputs1(cnt))
                    Next
                End If
                ' Select the first format so that processInit, called below, sees a defined index.
                Me.cmbOutputFormat.SelectedIndex = 0
                If RadioButtonCeeScope.Checked = True Then              'for CEE Scope set raw format off
                    Me.cbJulianDate.Visible = False
                Else
                    Me.cbJulianDate.Visible = True
                End If

                Me.lvProcessing.Focus()
                ' The same rule applies here: Items(0) needs a non-empty list.
                lvProcessing.Items(0).Selected = True

                Me.lblMask.Text = "Step 4: Prepare to process your logged file(s)"
                Me.lblNote.Text = ""
                Me.validateSettings()           'Ensure legitimate settings
                Me.processInit()                'Setup for process
                Me.txtOutputDir.Refresh()
                Me.txtOutputDir.ReadOnly = False
                Me.txtOutputDir.Enabled = True
            Case 5 'step5()
                ' Tab 5 is the last tab, and isValid False keeps the wizard here while processing
                ' runs. If processing fails, the button still reads "Process" and another click
                ' reruns it.
                isValid = False
                Me.processSelectedData()
        End Select

        'Testing if validity of step achieved.
        If isValid Then
            ' Every step except processing advances one tab. For MiraZo, the jump from tab 0 has
            ' already moved i to 2.
            tcMain.SelectedIndex = i + 1                            'Move next tab index
            Select Case tcMain.SelectedIndex                        'Give focus to next step
                Case 0
                Case 1
                    btnNext.Focus()
                Case 2
                    btnCapture.Focus()
                Case 3
                    lvAvailable.Focus()
                    If lvAvailable.Items.Count > 0 Then
                        lvAvailable.Items(0).Selected = True
                    End If

                Case 4
                    btnNext.Focus()
                Case 5
                    btnNext.Focus()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Handles the navigation between Tab Panels for the Main Tab Control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub previousTab()
        Dim i As Integer
        Dim isValid As Boolean
        i = tcMain.SelectedIndex        'Get index number for the current tab
        isValid = True                  'Initialise as step valid until proven other
        btnBack.Visible = True          'Ensure back button is visible
        Select Case i
            Case 5 'step3()          
                Me.lblMask.Text = "Step 3: Set your grid parameters and spheroidal transformation settings"
                lblNote.Text = "Note: If not working to WGS-84 Spheroid and/or UTM Grid apply transformation here to fit final projection. Refer to CYDAREL manual for further information"
                Me.ensureSelectedItems()
                Me.btnNext.Text = "Next  >>"
                ' Going back from tab 5 rebuilds lvProcessing from the current selection.
                Me.transferAllFiles(lvSelected, lvProcessing)
            Case 4 'step2()
                Me.lblMask.Text = "Step 2: Choose which files you wish to process"
                Me.lblNote.Text = ""
                Me.gbFileInfo.Visible = False
            Case 3 'step1()
                If Me.RadioButtonCeeScope.Checked Then
                    Me.lblMask.Text = ""
                    Me.lblNote.Text = ""
                    Me.btnNext.Text = "Next  >>"
                    Me.btnBack.Visible = False
                    ' This mirrors the skip in nextTab: i becomes 1, so the final step lands on
                    ' tab 0. Both mode buttons are cleared and Next is disabled, so a mode must be
                    ' chosen again.
                    i = i - 2
                    Me.RadioButtonCeeScope.Checked = False
                    Me.RadioButtonEvlatec.Checked = False
                    Me.btnNext.Enabled = False
                Else
                    Me.lblMask.Text = "Step 1: Download files from EVLATEC PRO via serial port"
                    Me.lblNote.Text = ""
                    Me.btnNext.Enabled = True
                End If


            Case 2 'stepInstruct()
                Me.lblMask.Text = "Download Instructions"
                Me.lblNote.Text = ""
                Me.btnNext.Text = "Next  >>"

            Case 1 'stepInstruct()
                Me.lblMask.Text = ""
                Me.lblNote.Text = ""
                Me.btnNext.Text = "Next  >>"
                Me.btnBack.Visible = False
                Me.RadioButtonCeeScope.Checked = False
                Me.RadioButtonEvlatec.Checked = False
                Me.btnNext.Enabled = False
        End Select
        'Testing if validity of step achieved.
        If isValid Then
            tcMain.SelectedIndex = i - 1
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' This text is only set once processing completes.
        If btnNext.Text = "Finished" Then                   'Verifies if the "Go" button is the active term
            Hceemain = Nothing                              'Free global instance of object
            ' Close is followed by End, which ends the whole process at once.
            Me.Close()
            End
        Else
            Call nextTab()                                  'Setup next step in sequence
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        previousTab()
    End Sub

    Private Sub btnDBrowseStep2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBrowseStep2.Click
        Call openFolderDialog(2, Me.txtDirectoryStep2)      'Open browse directory dialog box and pass the directory where wd files are
        ' loadRawFiles reads txtDirectoryStep1, so the new folder must be copied there before the
        ' reload below. The loadRawFiles call inside openFolderDialog still sees the old folder;
        ' the reload below is the one that lists the chosen folder.
        Me.txtDirectoryStep1.Text = Me.txtDirectoryStep2.Text                           'Ensures equality
        Me.txtOutputDir.Text = Me.txtDirectoryStep2.Text                                'Ensures equality
        lvAvailable.Items.Clear()
        lvSelected.Items.Clear()
        Me.loadRawFiles()                                   'Load the raw files in selected  directory to list view
        Me.ensureSelectedItems()
    End Sub

    Private Sub btnDBrowseStep1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBrowseStep1.Click
        Call openFolderDialog(1, txtDirectoryStep1)         'Open browse directory dialog box and pass the directory where wd files are
        Me.txtDirectoryStep2.Text = Me.txtDirectoryStep1.Text                           'Ensure equality
        Me.txtOutputDir.Text = Me.txtDirectoryStep1.Text                                'Ensure equality
    End Sub
    ''' <summary>
    ''' Opens a folder dialog box and asigns the directory path to the step textbox path
    ''' </summary>
    ''' <param name="stepno">Number of the STEP</param>
    ''' <remarks></remarks>
    Private Sub openFolderDialog(ByVal stepno As Integer, ByVal txtbox As TextBox)
        Dim fdd As FolderBrowserDialog = New FolderBrowserDialog
        Dim sPath As String = ""

        Try
            ' Only steps 1, 2 and 4 preset the path. Any other value opens the dialog with an
            ' empty path and no description.
            Select Case stepno
                Case 1
                    sPath = txtDirectoryStep1.Text
                    fdd.Description = "Please select or create a folder to download file(s)"
                Case 2
                    sPath = txtDirectoryStep2.Text
                    fdd.Description = "Please select the folder where .cee files are located"
                Case FileDirectories.TypeOfDirectory.OutputDirectory
                    sPath = txtOutputDir.Text
                    fdd.Description = "Please select an output folder for the processed files"
            End Select
            fdd.SelectedPath = sPath

            ' Cancel leaves the textbox and the file list unchanged.
            If fdd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            txtbox.Text = fdd.SelectedPath
            Call loadRawFiles()
        Catch ex As Exception
            Call logError(ex, "ceeMain.openFolderDialog()")
        End Try
    End Sub
    ''' <summary>
    ''' Carries out STEP 4 and prepares to carry out STEP 5
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub step4()

        Call setMaskLabel(5)                                    'Write on mask name for current step
        Call validateSettings()                                 'Ensure legitimate settings
        Call processInit()                                      'Setup for process
    End Sub
    ''' <summary>
    ''' Carries out STEP 3
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub step3()
        Call setMaskLabel(4)                                    'Write on mask name for current step
        ensureSelectedItems()
        btnNext.Text = "Next  >>"                               'Normal button text associated with this step
        Call transferAllFiles(lvSelected, lvProcessing)         'Update processing template
    End Sub
    ''' <summary>
    ''' Carries out STEP 2
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub step2()
        Call setMaskLabel(3)                                    'Write on mask name for current step
        lvAvailable.Items.Clear()
        lvSelected.Items.Clear()

        Call loadRawFiles()                                     'Load raw files in selected directory
        ensureSelectedItems()
    End Sub
    ''' <summary>
    ''' Carries out STEP 1
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub step1()
        Call setMaskLabel(2)                                    'Write on mask name for current step
        btnNext.Text = "Next  >>"                               'Normal button text associated with this step

    End Sub
    ''' <summary>
    ''' Sets initial screen with specific mask (label) and no back button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub stepInit()
        Call setMaskLabel(0)                                    'Write on mask name for current step
        btnNext.Text = "Next  >>"                               'Normal button text associated with this step
    End Sub
    ''' <summary>
    ''' Sets the Download Instructions page
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub stepInstruct()
        Call setMaskLabel(1)                                    'Write on mask name for current step
        btnNext.Text = "Next  >>"                               'Normal button text associated with this step
    End Sub
    ''' <summary>
    ''' All initialisations for the processing stage
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub processInit()

        ' Interpolation is offered only with the first filter and the first output format.
        ' MiraZo mode turns it off again below.
        If cmbFilters.SelectedIndex <> 0 Or cmbOutputFormat.SelectedIndex <> 0 Then
            cbInterpolate.Enabled = False
        Else
            cbInterpolate.Enabled = True
        End If
        Me.pbProcess.Value = 0                                  'Initialise progress bar
        initialiseProgressBar()                                 'Initialise progress step value
        txtRawFileName.Text = ""                                'Initialise raw file name to null
        txtOutputFileName.Text = ""                             'Initialise output to a null
        lblProcessStatus.Text = ""
        btnViewSummary.Visible = False
        btnNext.Text = "Process"                                'Update the next button to correspond to the task of 'PROCESS'
        ' hypackRTKInit resets the antenna height to "0.00" each time step 4 is prepared. A value
        ' typed earlier is lost when the user goes back and forward again.
        hypackRTKInit(cmbOutputFormat.Text = "HYPACK RTK")      'Initalise according to output format state
        If cmbOutputFormat.Text.Contains("HYPACK") Then
            Me.lblUtcText.Visible = True
            Me.udUtcOffset.Visible = True
        Else
            Me.lblUtcText.Visible = False
            Me.udUtcOffset.Visible = False
        End If

        '// Show and hide controls +++
        If cmbOutputFormat.Text.Contains("HYPACK RTK") Then
            Me.HeightFilterDepthCtrl.Visible = True
            Me.LabelHeightFilter.Visible = True
        Else
            Me.HeightFilterDepthCtrl.Visible = False
            Me.LabelHeightFilter.Visible = False
        End If

        If RadioButtonEvlatec.Checked = True Then
            If cmbOutputFormat.SelectedIndex = 0 Then
                cmbFilters.Enabled = True
            Else
                cmbFilters.Enabled = False
            End If
            Me.CheckBoxEnEnvelop.Visible = False
        Else
            If cmbOutputFormat.SelectedIndex = 0 Then
                cmbFilters.Enabled = True
            Else
                cmbFilters.Enabled = False
            End If

            ' MiraZo mode hides these controls whatever the format, so this must come after the
            ' format-based settings above.
            Me.HeightFilterDepthCtrl.Visible = False
            Me.LabelHeightFilter.Visible = False

            Me.lblUtcText.Visible = False
            Me.udUtcOffset.Visible = False

            Me.cbInterpolate.Enabled = False
            If cmbOutputFormat.Text.Contains("HYPACK") Then
                Me.CheckBoxEnEnvelop.Visible = True
            Else
                Me.CheckBoxEnEnvelop.Visible = False
            End If

            ' This runs after hypackRTKInit, which hid the antenna box for every format except
            ' "HYPACK RTK". "MIRAZO" output shows it again.
            If cmbOutputFormat.Text.Contains("MIRAZO") Then
                Me.lblOutputFormatMsg.Visible = True
                Me.txtAntHgt.Visible = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets visibility of the HYPACK RTK parameters textbox for antenna height
    ''' </summary>
    ''' <param name="isselected"></param>
    ''' <remarks></remarks>
    Private Sub hypackRTKInit(ByVal isselected As Boolean)
        Try
            lblOutputFormatMsg.Visible = isselected
            txtAntHgt.Visible = isselected
            txtAntHgt.Text = "0.00"
            If isselected Then
                Me.txtAntHgt.Focus()
                Me.txtAntHgt.BringToFront()
            End If
        Catch ex As Exception
            Call logError(ex, "ceeMain.hypackRTKInit()")
        End Try
    End Sub


    Private Sub loadPorts()
        Try
            Dim portno As String
            Try
                cmbPorts.Items.Clear()                                  'Clear all items 
                For Each portno In SerialPort.GetPortNames()            'Load accordingly the available ports
                    cmbPorts.Items.Add(portno)
                Next

            Catch ex As Exception
                ' If the port list cannot be read, COM1 and COM2 are offered so the user still has
                ' a choice.
                cmbPorts.Items.Add("COM1")
                cmbPorts.Items.Add("COM2")
                Call logError(ex, "ceeMain.loadPorts()")

            End Try
        Finally
            ' This runs whether or not the lookup failed. An empty list leaves no port selected.
            If cmbPorts.Items.Count > 0 Then
                cmbPorts.SelectedIndex = 0                                  'Select the first port by default
            End If
        End Try

    End Sub
    Private Sub convertFileName()
        Dim tmp As String = ""                                   'Initialise temp string to null
        Dim filename As String = ".raw"
        Dim position As Int16
        Try

            '''NOTE: Further suffixes to include later on if required

            If cmbOutputFormat.Text = "Evlatec" Then               'If output is EVLATEC PRO file
                tmp = feCPI
            End If

            ' Each test from here on overwrites tmp, so the last match wins. A HYPACK format beats
            ' latency, latency beats the filter, and the filter beats the Evlatec extension. For
            ' example, "HF Only" with latency 0.2 and "HYPACK" output ends with feRAW.
            Select Case cmbFilters.Text                             'Test on names of filters
                Case "NO Filter"
                    tmp = feCPR
                Case "Manual Events"
                    tmp = feCME
                Case "POS Lines"
                    tmp = feCPO
                Case "HF Only"
                    tmp = feCHF
                Case "LF Only"
                    tmp = feCLF
            End Select

            ' A non-numeric latency makes CDbl throw, and the error is logged below.
            If CDbl(txtLatency.Text) > 0 Then                       'Latency is in action
                tmp = feLAT
            End If


            If (cmbOutputFormat.Text = "HYPACK" Or cmbOutputFormat.Text = "HYPACK RTK") Then
                tmp = feRAW
            End If

            ' A name without a dot gives -1 here. Substring then throws, the error is logged, and
            ' txtOutputFileName keeps its previous text. For example, "line01.cee" gives "line01"
            ' followed by the chosen extension.
            position = Me.txtRawFileName.Text.LastIndexOf(".")
            filename = txtRawFileName.Text.Substring(0, position)
            txtOutputFileName.Text = filename & tmp                  'Append file extension to main name
        Catch ex As Exception
            Call logError(ex, "ceeMain.convertFileName()")
        End Try
    End Sub
    Private Sub loadRawFiles()
        Dim rawfiles As DirectoryInfo                           'Initialilse DirectoryInfo object [DirectoryInfo - for raw extractor files. Directory info can hold information inclusive of directories]
        Dim datafiles As String                                 'raw file extension
        Dim rawfile As FileInfo                                 'FileInfo instance

        ' The extension follows the mode: .cee for Evlatec, .csc otherwise.
        If RadioButtonEvlatec.Checked = True Then
            datafiles = "cee"
        Else
            datafiles = "csc"
        End If

        Try
            lvAvailable.Items.Clear()
            ' The file list always comes from txtDirectoryStep1, and the other directory boxes are
            ' kept equal to it. A missing folder leaves the list empty and the count label
            ' unchanged.
            If Directory.Exists(txtDirectoryStep1.Text) Then
                rawfiles = New DirectoryInfo(txtDirectoryStep1.Text)                    'Instantiate DirectoryInfo
                ' With a three-letter extension pattern, GetFiles also matches longer extensions
                ' that begin with it, so "*.cee" matches "x.ceex".
                For Each rawfile In rawfiles.GetFiles("*." & datafiles)               'Filters according to the data file
                    addItemToList(rawfile, lvAvailable)                 'Add item to available files list to be processed
                Next
                updateNoOfAvailable(rawfiles.GetFiles("*." & datafiles).Length)       'Update the available no of files
            End If
        Catch ex As Exception
            Call logError(ex, "ceeMain.loadRawFiles()")
        End Try
    End Sub

    Private Sub fillFileStruct()
        fd.filedate = Me.txtFileDate.Text                             '-- File date of CEE File selected (mm/dd/yyyy)
        ' CInt needs a whole-number text; a blank or non-numeric box throws.
        fd.datapoints = CInt(Me.txtDataPnts.Text)                     '-- Number of SBP datapoints
        fd.draftA = Me.txtDraftA.Text                                 '-- Draft of transducer
        fd.draftB = Me.txtDraftB.Text                                 '-- Draft of transducer
        fd.accvel = Me.txtAccVel.Text                                 '-- Acoustic velocity setting in the file
        fd.echosounders = Me.txtEchos.Text                            '-- Current Evlatec echo sounders setting in m/s
    End Sub

    Private Sub fillGridStruct()
        ' CDbl parses with the current culture, so the decimal separator follows the Windows
        ' regional settings. This method has no Try, so an unparsable box throws here.
        gd.zoneWidth = CDbl(Me.txtZoneWidth.Text)                   '-- Zone widths (Figure 6 International Grid of the Wolrd of MANUAL INTERNATIONAL GRIDS OF THE WORLD
        gd.zoneNo = CDbl(Me.txtZoneNo.Text)                         '-- Identified zone in zone widths
        gd.cmscale = CDbl(Me.txtCMScale.Text)                       '-- Central meridian scale for UTM zone
        gd.cm = CDbl(Me.txtCM.Text)                                 '-- Central meridian in the zone in degrees
        gd.falseEasting = CDbl(Me.txtEasting.Text)                  '-- False eastings for UTM zone in m
        gd.falseNorthing = CDbl(Me.txtNorthing.Text)                '-- False northings for UTM zone in m
        gd.lat0 = CDbl(Me.txtLat0.Text)
        gd.lon0 = CDbl(Me.txtLon0.Text)
        gd.antennaHeight = CDbl(Me.txtAntHgt.Text)
    End Sub

    Private Sub fillSpheroidStruct()
        sd.dx = CDbl(Me.txtDx.Text)                                 '-- Dx in m.
        sd.dy = CDbl(Me.txtDy.Text)                                 '-- Dy in m.
        sd.dz = CDbl(Me.txtDz.Text)                                 '-- Dz in m.
        sd.rx = CDbl(Me.txtRx.Text)                                 '-- Rx in m.
        sd.ry = CDbl(Me.txtRy.Text)                                 '-- Ry in m.
        sd.rz = CDbl(Me.txtRz.Text)                                 '-- Rz in m.
        sd.scale = CDbl(Me.txtScale.Text)                           '-- Scale in ppm.
        sd.a = CDbl(Me.txtA.Text)                                   '-- a in m.
        sd.flattening = CDbl(Me.txt1F.Text)                         '-- Flattening
    End Sub

    Private Sub fillSettingsStruct()
        os.filter = cmbFilters.Text             'Depreciated variables
        ' CheckState gives 0 for unchecked, 1 for checked and 2 for indeterminate.
        os.interpolation = CUInt(cbInterpolate.CheckState)
        os.latency = CDbl(Me.txtLatency.Text)
        ' Index 2 is "HYPACK RTK" in both format lists. The height is stored with its unit, e.g.
        ' "1.50 m".
        os.rtkantenna = IIf(Me.cmbOutputFormat.SelectedIndex = 2, Me.txtAntHgt.Text & " m", "n/a")
    End Sub
    ''' <summary>
    ''' Coordinates the process of creating output files to be used by other programs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub processSelectedData()
        Dim calibrationReady As Integer
        Dim j As Int16
        Dim fd As CeeStructures.FileDetails
        Try


            Call extractAllFileDetails()                        'Delegate Info functionality
            Call fillStructs()

            pbProcess.Maximum = 1000                            'Initialise progress bar
            Call initialiseProgressBar()                        'Initialise progress step

            ' SelectedIndex is an Integer read as a Boolean, so any non-zero index is True. Index
            ' 0 is "Evlatec" or "MIRAZO", and 1 and 2 are the two HYPACK formats, so True means
            ' a HYPACK output.
            If cmbOutputFormat.SelectedIndex Then                         'If not related to EvlaTec

                toMiraZo = New ralroNor.toMiraZoFormat()
                ' The argument order puts lon0 before lat0 and falseNorthing before falseEasting.
                ' The same order is used for both converters.
                toMiraZo.setTransformationVariables(Me.sd.a, Me.sd.flattening, Me.gd.lon0, Me.gd.lat0, Me.gd.cmscale, Me.gd.falseNorthing, Me.gd.falseEasting, Me.sd.dx, Me.sd.dy, Me.sd.dz, Me.sd.rx, Me.sd.ry, Me.sd.rz, Me.sd.scale)

            Else

                toCPR_format = New ralroNor.toCPR_Format()
                toCPR_format.setTransformationVariables(Me.sd.a, Me.sd.flattening, Me.gd.lon0, Me.gd.lat0, Me.gd.cmscale, Me.gd.falseNorthing, Me.gd.falseEasting, Me.sd.dx, Me.sd.dy, Me.sd.dz, Me.sd.rx, Me.sd.ry, Me.sd.rz, Me.sd.scale)

            End If

            If RadioButtonEvlatec.Checked Then
                summary = Nothing                               'Dispose an initialise before instantiation
                ' The summary object is only built and written in Evlatec mode. MiraZo runs
                ' write their summaries through the converter after the loop.
                summary = New ProcessSummary(getOriginalFiles(lvProcessing), Me.fd, Me.gd, Me.sd, Me.os)  'Process Summary instantiation
            End If

            For j = 0 To Me.lvProcessing.Items.Count - 1       'There are n rows to process. Loop runs for n times

                Cursor.Current = Cursors.WaitCursor          'Display reference for MOUSE
                ' j counts from 0, while the status shows 1 to n.
                updateStatus(lvProcessing.Items(j).Text, j + 1, lvProcessing.Items.Count)   'Process file number is the next index count. As count starts at 0, add current next file index to current j index to start at 1 to n

                If RadioButtonEvlatec.Checked Then         'If EVLATEC option is selected:
                    convertFileName()

                    processUtils = New FileUtils(lvProcessing.Items(j).Text, Me.txtDirectoryStep1.Text, Me.txtOutputDir.Text, cbJulianDate.Checked)           'Called from another namespace class within the CYDAREL FileUtils.vb. Instantiated here
                    ' allFileDetails(j) must line up with row j of lvProcessing, because both are
                    ' indexed by the same counter.
                    processUtils.createOutputFile(cmbOutputFormat.Text, allFileDetails(j), Me.gd, Me.sd, Me.os)
                    processUtils = Nothing
                Else  ''CEE SCOPE SELECTED

                    If cmbOutputFormat.SelectedIndex Then

                        ' The last argument is True only for "HYPACK RTK". The antenna height is
                        ' passed as the raw textbox text.
                        toMiraZo.createMiraZoFile(lvProcessing.Items(j).Text, Me.txtDirectoryStep1.Text, Me.txtOutputDir.Text, calibrationReady, CheckBoxEnEnvelop.Checked, txtAntHgt.Text, cmbOutputFormat.Text = "HYPACK RTK")       'Called from another namespace class within the CYDAREL FileUtils.vb. Instantiated here
                    Else
                        ' "POS Lines" selects the averaging variant of the CPR writer; every other
                        ' filter uses the variant without averaging.
                        If cmbFilters.Text = "POS Lines" Then

                            toCPR_format.createCPR_FileWithAVG(lvProcessing.Items(j).Text, Me.txtDirectoryStep1.Text, Me.txtOutputDir.Text, calibrationReady, txtAntHgt.Text, cmbFilters.Text)

                        Else
                            toCPR_format.createCPR_FileWithoutAVG(lvProcessing.Items(j).Text, Me.txtDirectoryStep1.Text, Me.txtOutputDir.Text, calibrationReady, txtAntHgt.Text, cmbFilters.Text)
                        End If

                    End If

                End If
                Me.pbProcess.PerformStep()
                Me.Refresh()
                Me.Refresh()
                Me.Refresh()
                Cursor.Current = Cursors.Default


            Next

            If RadioButtonEvlatec.Checked Then
                summary.createSummary()                                 'CreatesProcess Summary file
            Else

                If cmbOutputFormat.SelectedIndex Then

                    toMiraZo.makeGeneralSummary(txtOutputDir.Text)
                    toMiraZo.makeLogSummary(Me.txtOutputDir.Text)
                Else

                    toCPR_format.makeGeneralSummary(txtOutputDir.Text)
                    toCPR_format.makeLogSummary(Me.txtOutputDir.Text)
                End If

            End If


            btnViewSummary.Visible = True
            ' This is reached only when every file was processed without an exception.
            ' btnNext_Click treats this text as the signal to close.
            btnNext.Text = "Finished"

        Catch ex As Exception
            MsgBox("Error processing selected files.", MsgBoxStyle.Exclamation)
            Call logError(ex, "ceeMain.processSelectedData()")
        End Try
    End Sub


    Private Sub updateStatus(ByVal filename As String, ByVal currentcnt As Integer, ByVal total As Integer)
        txtRawFileName.Text = filename
        lblProcessStatus.Text = "Processing input file " & currentcnt & " of " & total
    End Sub

    Private Sub initialiseProgressBar()
        Try
            Me.pbProcess.Maximum = 1000
            Me.pbProcess.Step = 100
            If Me.lvProcessing.Items.Count = 0 Then                           'Zero files
                ' With no files, a single step fills the bar, and the division by zero below is
                ' avoided.
                Me.pbProcess.Step = Me.pbProcess.Maximum
                Exit Sub
            End If
            ' The bar has a fixed range of 1000, so each file gets 1000 / n. The Double is rounded
            ' to Integer. For example, 3 files give 333 each (999 after all three), and 7 files
            ' give 143 each (1001, held at the maximum by PerformStep).
            Me.pbProcess.Step = Me.pbProcess.Maximum / Me.lvProcessing.Items.Count  'The maximum progress bar value is fixed at 1000
        Catch ex As Exception
            Call logError(ex, "ceeMain.initialiseProgressBar()")
        End Try
    End Sub

    Private Sub updateNoOfAvailable(ByVal count As Integer)
        If Me.RadioButtonCeeScope.Checked Then
            Me.lblNoOfAvailable.Text = count & " .csc files available"
        Else
            Me.lblNoOfAvailable.Text = count & " .cee files available"
        End If
    End Sub

    Private Sub updateNoOfSelected(ByVal count As Integer)
        If Me.RadioButtonCeeScope.Checked Then
            Me.lblSelected.Text = count & " .csc files selected"
        Else
            Me.lblSelected.Text = count & " .cee files selected"
        End If

    End Sub

    Private Sub addItemToList(ByVal listitem As ListViewItem, ByVal list As ListView)
        Try
            ' Adding by text creates a new item, because a ListViewItem instance can belong to
            ' only one ListView. Only the text is carried over.
            list.Items.Add(listitem.Text)
        Catch ex As Exception
            MsgBox("Unable to add list item to list")
            Call logError(ex, "ceeMain.addItemToList(ListViewItem,ListView)")
        End Try

    End Sub

    Private Sub addItemToList(ByVal listitem As FileInfo, ByVal list As ListView)

        Try
            list.Items.Add(listitem.Name)
        Catch ex As Exception
            MsgBox("Unable to add file to list")
            Call logError(ex, "ceeMain.addItemToList(IO.FileInfor,ListView)")
        End Try

    End Sub

    ''' <summary>
    ''' Transfers all list items from the sourcelist to the targetlist
    ''' </summary>
    ''' <param name="sourcelist"></param>
    ''' <param name="targetlist"></param>
    ''' <remarks></remarks>
    Private Sub transferAllFiles(ByVal sourcelist As ListView, ByVal targetlist As ListView)
        Dim sourceItem As ListViewItem
        Try
            ' The target is cleared first so that re-entering step 3, or coming back from step 5,
            ' does not duplicate rows.
            targetlist.Items.Clear()                    'Delegate existing items, if any
            For Each sourceItem In sourcelist.Items
                addItemToList(sourceItem, targetlist)
            Next
        Catch ex As Exception
            Call logError(ex, "ceeMain.transferAllFiles()")
        End Try

    End Sub
    ''' <summary>
    ''' Selects a number of files in the available list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub selectSome()
        Dim seletedItem As ListViewItem
        Try
            If lvAvailable.SelectedIndices.Count > 0 Then                   'There are items to select
                For Each seletedItem In lvAvailable.SelectedItems
                    ' This keeps lvSelected free of duplicates when the same file is selected
                    ' again.
                    If Not itemAlreadyExists(seletedItem) Then              'If the item does not already exist in the list
                        addItemToList(seletedItem, lvSelected)
                    End If
                Next
            End If
        Catch ex As Exception
            Call logError(ex, "ceeMain.selectSome()")
        End Try
    End Sub
    ''' <summary>
    ''' Deselects a number of files in the selected list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub deselectSome()
        Dim selectedItem As ListViewItem
        Try
            If Me.lvSelected.SelectedIndices.Count > 0 Then
                For Each selectedItem In lvSelected.SelectedItems
                    lvSelected.Items.Remove(selectedItem)               'Remove that item from the selected list
                Next
            End If
        Catch ex As Exception
            Call logError(ex, "ceeMain.deselectSome()")
        End Try
    End Sub


End Class
