' Runs the steps of a wizard form. It moves file names between an available list and a selected
' list, captures data from a serial port into a stream file, splits that data into separate files,
' shows header details for a chosen file, and fills the grid and spheroid text boxes. One button
' toggles serial capture: beginCapture opens the port, and endCapture closes it and runs
' processStreamedData when isDataStreamed is true. That pipeline reads streamFilePath into
' recordedData, groups the lines into files, and writes each group to the step-1 folder. The
' form-level fields processUtils, fd, lon and lat hold scratch state while headers are read, and
' most methods log their errors through Log.logError under their own name.
Imports System.Drawing
Imports ralroNor
Imports CydaRel.Globals
Imports CydaRel.CeeStructures
Imports CydaRel.FileDirectories

Partial Public Class ceeMain
    Inherits Form

#Region "Validation"
    'Returns true if selected item is already selected.
    Private Function itemAlreadyExists(ByVal item As ListViewItem) As Boolean
        Try
            For Each itm As ListViewItem In lvSelected.Items
                ' Items match by displayed text only, so subitems play no part. If the scan
                ' throws, the error is logged and the function falls through to the Boolean
                ' default, False.
                If itm.Text = item.Text Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Log.logError(ex, "ceeMain.itemAlreadyExists()")
        End Try
    End Function
    'Returns true if available file count = selected file count
    Private Function listsMatch() As Boolean
        Try
            ' Equal counts are taken to mean every available file is already selected.
            ' btnAllOrNone_Click uses this to choose between clearing and filling the selected
            ' list.
            Return lvAvailable.Items.Count = lvSelected.Items.Count
        Catch ex As Exception
            Log.logError(ex, "ceeMain.listsMatch()")
        End Try
    End Function
    ''' <summary>
    ''' Every handler that changes the lists calls ensureSelectedItems afterwards, so the count
    ''' display and the Next button follow the selected list.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
        selectSome()
        ensureSelectedItems()
    End Sub
    Private Sub btnDeselect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeselect.Click
        deselectSome()
        ensureSelectedItems()
    End Sub
    Private Sub btnAllOrNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAllOrNone.Click
        ' When all files are selected, the button clears the selection; otherwise it copies every
        ' available file across. Repeated clicks therefore alternate between all and none.
        If listsMatch() Then
            lvSelected.Items.Clear()
        Else
            transferAllFiles(lvAvailable, lvSelected)
        End If
        ensureSelectedItems()
    End Sub
    ''' <summary>
    ''' Updates the selected-count display and lets the user move on only while at least one file is
    ''' selected. For example, 0 selected disables Next and 3 selected enables it.
    ''' </summary>
    Private Function ensureSelectedItems() As Integer
        updateNoOfSelected(lvSelected.Items.Count)
        If lvSelected.Items.Count = 0 Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Function
    Private Sub lvAvailable_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvAvailable.ItemCheck
        Try
            ' Iterates the highlighted rows (SelectedItems), not the row whose check state is
            ' changing, and shows each row's text in a message box.
            For Each item As ListViewItem In lvAvailable.SelectedItems
                MsgBox(item.Text)
            Next
        Catch ex As Exception
            Log.logError(ex, "ceeMain.lvAvailable_ItemCheck()")
        End Try
    End Sub
#End Region

#Region "Step 2: Processing"

    ''' <summary>
    ''' Shows header details in gbFileInfo for the file clicked in lvProcessing. Starting at that
    ''' row, it reads each file's header by one of two paths, chosen by RadioButtonCeeScope, and
    ''' moves to the next selected file while the header is flagged as an average file. The last
    ''' header read fills the boxes, and its longitude drives the zone fields when the zone width is
    ''' numeric.
    ''' </summary>
    Private Sub showFileDetails()
        gbFileInfo.Visible = True
        Try
            clearFileDetails()
            Dim i As Short
            Dim currentFile As String
            ' Starts at the clicked row; lvProcessing lists the selected files in the same order.
            If lvProcessing.SelectedIndices.Count > 0 Then i = lvProcessing.SelectedIndices(0)
            ' For i = i keeps the start index, and the loop reaches later files only when earlier
            ' ones are average files.
            For i = i To lvSelected.Items.Count - 1
                gbFileInfo.Text = lvSelected.Items(i).Text
                currentFile = lvSelected.Items(i).Text
                ' processUtils is created on both paths and is released in Finally, so it does not
                ' outlive this call.
                processUtils = New FileUtils(currentFile, txtDirectoryStep1.Text)
                If RadioButtonCeeScope.Checked Then
                    Dim converter As New ralroNor.toMiraZoFormat
                    With fd
                        ' The fields of fd and the parts of lon and lat are handed to the
                        ' converter together with the full path. isAvgFile is then forced to
                        ' False, so this path always stops after its first file.
                        converter.processHeaderOnlyForFillingForms(txtDirectoryStep1.Text & "\" & currentFile, .accvel, .draftA, .draftB, .echosounders, .filedate, .hasheave, .hasRTK, .hasTide, lon.degrees, lon.isEast, lon.minutes, lon.seconds, lat.degrees, lat.isNorth, lat.minutes, lat.seconds)
                        .isAvgFile = False
                    End With
                Else
                    ' The other path parses the header with FileUtils and copies the header
                    ' details and position into fd, lon and lat, which later steps read.
                    processUtils.extractHeaderDetails()
                    fd = processUtils.headerDetails

                    lon = processUtils.CurrentLongitude
                    lat = processUtils.CurrentLatitude
                End If

                ' If every remaining file is an average file, the loop runs to the end and fd
                ' keeps the last header read.
                If Not fd.isAvgFile Then Exit For
            Next i
            With fd
                txtFileDate.Text = .filedate
                ' The header-only call takes no data-point argument, so the count is shown as N/A
                ' on that path.
                If RadioButtonCeeScope.Checked Then
                    txtDataPnts.Text = "N/A"
                Else
                    txtDataPnts.Text = .datapoints
                End If
                txtEchos.Text = .echosounders
                txtDraftA.Text = .draftA
                txtDraftB.Text = .draftB
                txtAccVel.Text = .accvel
            End With
            ' FileUtils.calculateCM gets the longitude and the integer zone width. The central
            ' meridian it returns goes into both txtCM and txtLon0, so it also becomes the origin
            ' longitude. False northing is 0 for northern latitudes and 10000000 for southern
            ' ones, the usual UTM convention.
            If Trim(txtZoneWidth.Text) <> "" And IsNumeric(txtZoneWidth.Text) Then
                Dim zone As ZoneDetails = FileUtils.calculateCM(lon, CInt(txtZoneWidth.Text))
                txtCM.Text = zone.centralmeridian
                txtLon0.Text = zone.centralmeridian
                txtZoneNo.Text = zone.zoneno
                If lat.isNorth Then
                    txtNorthing.Text = "0"
                Else
                    txtNorthing.Text = "10000000"
                End If
            End If
        Catch ex As Exception
            MsgBox("Error occurred displaying file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "ceeMain.showFileDetails()")
        Finally
            processUtils = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Both lists are cleared first, so repeated calls do not add duplicates. EVLATEC files have
    ''' their headers read here, while MiraZo files are only listed by name.
    ''' </summary>
    Private Sub extractAllFileDetails()
        Try
            Me.allFileDetails.Clear()
            Me.miraZoFileDetails.Clear()
            For Each itm As ListViewItem In lvProcessing.Items
                If RadioButtonEvlatec.Checked Then
                    ' The caption shows which file is being read, giving progress while the
                    ' headers are parsed one by one.
                    gbFileInfo.Text = itm.Text
                    processUtils = New FileUtils(itm.Text, txtDirectoryStep1.Text)
                    processUtils.extractHeaderDetails()
                    fd = processUtils.headerDetails
                    ' When no read fails, details are appended in lvProcessing row order, so entry
                    ' n corresponds to row n. An exception ends the whole loop, leaving only the
                    ' files read before it.
                    allFileDetails.Add(fd)
                    processUtils = Nothing
                    fd = Nothing
                Else
                    miraZoFileDetails.Add(itm.Text)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error occurred extracting all file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "ceeMain.extractAllFileDetails()")
        Finally
            processUtils = Nothing
            fd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Joins the step-1 folder and each item's text with a backslash, in list order. For example,
    ''' folder C:\Logs and item a.dat give C:\Logs\a.dat. An empty list gives an empty ArrayList,
    ''' and an error gives Nothing after logging.
    ''' </summary>
    Private Function getOriginalFiles(ByVal list As ListView) As ArrayList
        Dim al As ArrayList
        Try
            al = New ArrayList
            Dim i As Integer
            For i = 0 To list.Items.Count - 1
                Dim itm As ListViewItem = list.Items(i)
                al.Add(txtDirectoryStep1.Text & "\" & itm.Text)
            Next i
            Return al
        Catch ex As Exception
            Log.logError(ex, "ceeMain.getOriginalFiles(lv)")
        End Try
    End Function
    ''' <summary>
    ''' Wizard page numbers 2 to 5 show as Steps 1 to 4, so stepno runs one ahead of the step number
    ''' the user sees. Any value outside 0 to 5 shows "Illegal value".
    ''' </summary>
    Private Sub setMaskLabel(ByVal stepno As Integer)
        Dim mask As String
        Select Case stepno
            Case 0
                mask = "0 - "
            Case 1
                mask = "1 - Download Instructions"
            Case 2
                mask = "2 - Step 1: Download files from EVLATEC PRO via serial port"
            Case 3
                mask = "3 - Step 2: Choose which files you wish to process"
            Case 4
                ' A single & in a Windows Forms label marks a mnemonic, so && is needed to display
                ' one &.
                mask = "4 - Step 3: Set your grid parameters && spheroidal transformation settings"
            Case 5
                mask = "5 - Step 4: Prepare to process your logged file(s)"
            Case Else
                mask = "Illegal value"
        End Select
        lblMask.Text = mask
    End Sub
    ''' <summary>
    ''' The zone and grid boxes are left alone, so showFileDetails overwrites them only when the
    ''' zone width is valid.
    ''' </summary>
    Private Sub clearFileDetails()
        txtFileDate.Text = ""
        txtDataPnts.Text = ""
        txtDraftA.Text = ""
        txtDraftB.Text = ""
        txtEchos.Text = ""
        txtAccVel.Text = ""
    End Sub

#End Region

#Region "Data Capture - Step 1"

    ''' <summary>
    ''' Deletes the old stream file first, so data from an earlier capture is not reprocessed. If
    ''' setting up or opening the port throws, every later step is skipped, including the relabel,
    ''' the control locking and the list clearing, and the error text goes to txtReceive.
    ''' </summary>
    Private Sub beginCapture()
        Try
            eraseDownloadFile()

            ' CInt throws on a non-numeric baud rate, which lands in the Catch before the port is
            ' opened.
            sePortCtrl.BaudRate = CInt(cmbBaudRate.Text)
            sePortCtrl.PortName = cmbPorts.Text

            sePortCtrl.Open()
            displayMessage("Port opened.")


            ' The label doubles as the capture state: btnCapture_Click starts a capture when it
            ' reads Capture and ends it otherwise.
            btnCapture.Text = "Stop"

            toggleButtonColour(btnCapture, True)

            'Clear serial port receive textbox.
            txtReceive.Clear()

            displayMessage("Initialising serial transfer" & vbCrLf)
            displayMessage("Waiting for serial transfer..." & vbCrLf)

            initialTime = Now
            showTime(True)
            timer.Start()

            'Disable buttons.
            cmbPorts.Enabled = False
            cmbBaudRate.Enabled = False
            btnNext.Enabled = False
            btnBack.Enabled = False
            btnDBrowseStep1.Enabled = False

            'clear our previous data arraylists
            recordedData.Clear()
            files.Clear()
        Catch ex As Exception
            displayMessage(ex.Message & vbNewLine)
            Log.logError(ex, "ceeMain.beginCapture()")
        End Try
    End Sub

    Private Sub eraseDownloadFile()
        If System.IO.File.Exists(streamFilePath) Then
            System.IO.File.Delete(streamFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Closes the port and, when isDataStreamed shows that data arrived, processes it before
    ''' unlocking the controls that beginCapture locked. If an earlier step throws, the resets after
    ''' it, including isDataStreamed and the timer stop, are skipped.
    ''' </summary>
    Private Sub endCapture()
        Try
            displayMessage(vbCrLf & "Serial transfer terminated." & vbCrLf)

            sePortCtrl.Close()
            displayMessage("Port closed." & vbCrLf)

            'If data has been received, process it.
            If isDataStreamed Then processStreamedData()

            'Enable buttons.
            btnNext.Enabled = True
            btnBack.Enabled = True
            btnDBrowseStep1.Enabled = True
            cmbPorts.Enabled = True
            cmbBaudRate.Enabled = True

            btnCapture.Text = "Capture"

            toggleButtonColour(btnCapture, False)

            isDataStreamed = False
            timer.Stop()
        Catch ex As Exception
            displayMessage(ex.Message & vbNewLine)
            Log.logError(ex, "ceeMain.endCapture()")
        End Try
    End Sub

    ''' <summary>
    ''' Crimson marks an active capture and LightSteelBlue an idle one.
    ''' </summary>
    Private Sub toggleButtonColour(ByVal btn As Button, ByVal isOn As Boolean)
        Try
            Dim c As Color
            If isOn Then
                c = Color.Crimson
            Else
                c = Color.LightSteelBlue
            End If
            btn.BackColor = c
        Catch ex As Exception
            Log.logError(ex, "ceeMain.toggleButtonColour()")
        End Try
    End Sub

    ''' <summary>
    ''' Splits the header on spaces, drops blank entries with removeBlankValues, and returns the
    ''' second token, or the fourth when ;PROCESSED is among the tokens. For example, ";FILE a.dat"
    ''' gives a.dat. A line with too few tokens throws, shows the message and returns Nothing.
    ''' </summary>
    Private Function extractFileName(ByVal headerline As String) As String
        Dim arr As New ArrayList
        Try
            arr = removeBlankValues(Split(headerline, " "))
            If arr.Contains(";PROCESSED") Then
                Return Trim(arr(3))
            Else
                Return Trim(arr(1))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Log.logError(ex, "ceeMain.extractFileName()")
        End Try
    End Function

    ''' <summary>
    ''' Appends every line of the stream file to recordedData in order, without clearing it first,
    ''' since beginCapture does that. Finally closes the reader even when reading stops part-way,
    ''' and the lines read so far are kept.
    ''' </summary>
    Private Sub extractStreamedFileData()
        Dim sr As System.IO.StreamReader
        Try
            sr = New System.IO.StreamReader(streamFilePath)
            Dim line As String = sr.ReadLine
            While Not line Is Nothing
                recordedData.Add(line)
                line = sr.ReadLine
            End While
        Catch ex As Exception
            MsgBox("Error extracting " & streamFilePath & " file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "ceeMain.extractFileData()")
        Finally
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Groups lines into per-file ArrayLists whose first element is the file name and whose
    ''' remaining elements are the lines themselves. Empty lines and lines before the first header
    ''' are dropped. For example, ";H a", ";X", "1", ";H b", "2" gives [a, ";H a", ";X", "1"] and
    ''' [b, ";H b", "2"].
    ''' </summary>
    Private Sub splitRecordedData()
        Dim al As ArrayList
        Dim filename As String, currentLine As String
        Dim i As Long, isNewFile As Boolean = True
        Dim counter As Integer = 0
        Try
            For i = 0 To recordedData.Count - 1
                currentLine = recordedData(i)
                If currentLine.Length > 0 Then
                    'Is this line a header row? 
                    If currentLine(0) = ";" Then
                        If Not al Is Nothing And isNewFile Then
                            files.Add(al)
                            al = Nothing
                        End If
                        'If this is a header for an entirely new file, create new arraylist.
                        If isNewFile Then
                            al = New ArrayList
                            isNewFile = False
                            filename = extractFileName(currentLine)
                            al.Add(filename)
                        End If
                    Else
                        ' A data line marks that the next header begins another file.
                        isNewFile = True
                    End If
                    'Add this line to the appropriate file arraylist.
                    If Not al Is Nothing Then al.Add(currentLine)
                End If
            Next i
            ' The last group has no later header to push it, so it is added here. With no header
            ' at all, this adds Nothing, which writeRecordedData reports as corrupt data.
            files.Add(al)
        Catch ex As Exception
            MsgBox("Error splitting data into separate file(s).", MsgBoxStyle.Exclamation)
            Log.logError(ex, "ceeMain.splitRecordedData()")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each group to the step-1 folder, using the group's first element as the file name and
    ''' the rest as lines. multipleFile marks that first element, where the path is checked, the
    ''' folder created and any overwrite confirmed. exists then lets the remaining elements be
    ''' written. A Nothing group stops the whole write.
    ''' </summary>
    Private Sub writeRecordedData()
        Dim fw As System.IO.StreamWriter
        Dim fileLine As ArrayList
        Dim multipleFile As Boolean = True
        Dim exists As Boolean = False
        Dim savePath As String
        Dim i As Integer
        Dim prevFile As String = ""
        Dim j As Long
        Try
            For i = 0 To files.Count - 1
                fileLine = CType(files(i), ArrayList)
                ' When a group has the same name as the group just written, the index moves on to
                ' write the following group in its place. If none follows, writing ends.
                If i > 0 AndAlso Not fileLine Is Nothing AndAlso fileLine(0) = prevFile Then
                    i += 1
                    If i > files.Count - 1 Then Exit For
                    fileLine = CType(files(i), ArrayList)
                End If
                If fileLine Is Nothing Then
                    displayMessage("Bad or corrupt file data." & vbCrLf & "Download was unsuccessful." & vbCrLf)
                    Exit Sub
                Else
                    prevFile = fileLine(0)
                    For j = 0 To fileLine.Count - 1
                        If multipleFile Then
                            exists = False
                            multipleFile = False
                            displayMessage("Creating " & CStr(fileLine(j)) & vbNewLine)
                            savePath = txtDirectoryStep1.Text & "\" & fileLine(j)
                            ' The name comes from the downloaded header, so the path must resolve
                            ' inside the step-1 folder. A name such as ..\x.txt is reported as
                            ' invalid, and only this group is skipped.
                            If Not isInsideFolder(txtDirectoryStep1.Text, savePath) Then
                                displayMessage("Invalid file name " & CStr(fileLine(j)) & vbNewLine)
                                Exit For
                            End If
                            If Not System.IO.Directory.Exists(txtDirectoryStep1.Text) Then
                                System.IO.Directory.CreateDirectory(txtDirectoryStep1.Text)
                            End If
                            If System.IO.File.Exists(savePath) Then
                                ' Answering No skips only this group; later groups are still
                                ' written.
                                If MessageBox.Show(savePath & " already exists. " & vbNewLine & "If you proceed, the file will be overridden." & vbNewLine & "Do you wish to override the existing version?", "File exists", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    displayMessage("User aborted creation of " & fileLine(j).ToString & vbNewLine)
                                    Exit For
                                Else
                                    exists = True
                                    ' A StreamWriter opened on a path creates the file or
                                    ' truncates an existing one.
                                    fw = New System.IO.StreamWriter(savePath)
                                End If
                            Else
                                exists = True
                                fw = New System.IO.StreamWriter(savePath)
                            End If
                        ElseIf exists Then
                            fw.WriteLine(fileLine(j))
                        End If
                    Next j
                    ' Only a group whose writer was opened is flushed and closed. multipleFile is
                    ' then reset, so the next group's first element is again taken as its name.
                    If exists Then
                        fw.Flush()
                        fw.Close()
                        fw = Nothing
                    End If
                    multipleFile = True
                End If
            Next i
            ' This message appears even when some groups were skipped.
            displayMessage("Download complete." & vbCrLf)
        Catch ex As Exception
            MsgBox("Error writing streamed data to file.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "ceeMain.writeRecordedData()")
        Finally
            ' Closes a writer left open when an exception interrupts a group.
            If Not fw Is Nothing Then
                fw.Close()
                fw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The folder is normalised to end in exactly one separator of the platform's own, so "C:\Data"
    ''' does not accept "C:\Data2\f.txt". The length test requires a name after the folder, so the
    ''' folder itself is refused. Case is ignored because Windows paths are case-insensitive.
    ''' </summary>
    Private Function isInsideFolder(ByVal folder As String, ByVal filePath As String) As Boolean
        Dim baseFull As String = System.IO.Path.GetFullPath(folder & "\").TrimEnd("\"c, "/"c) & System.IO.Path.DirectorySeparatorChar
        Dim fileFull As String = System.IO.Path.GetFullPath(filePath)
        ' For example, folder C:\Data gives the base C:\Data\. C:\Data\f.txt passes, while
        ' C:\Data\..\f.txt resolves to C:\f.txt and fails.
        Return fileFull.Length > baseFull.Length AndAlso fileFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The order is required: the file is read into recordedData, then split into files, then
    ''' written. Each step catches its own errors, so a later step still runs on whatever data the
    ''' earlier one left.
    ''' </summary>
    Private Sub processStreamedData()
        txtReceive.Clear()
        displayMessage("Extracting file data..." & vbCrLf)
        extractStreamedFileData()
        displayMessage("Separating data..." & vbCrLf)
        splitRecordedData()
        displayMessage("Writing download files..." & vbCrLf)
        writeRecordedData()
    End Sub

    Public Sub displayMessage(ByVal message As String)
        ' Once the box holds more than 30000 characters, it is emptied before the next message is
        ' appended, which keeps its size bounded during long transfers.
        If txtReceive.TextLength > 30000 Then
            txtReceive.Text = ""
        End If
        txtReceive.AppendText(message)
    End Sub

#End Region

#Region "Step 3: Grid"

    ''' <summary>
    ''' Sets the seven transformation parameters to zero and the ellipsoid to the WGS 84 semi-major
    ''' axis in metres and inverse flattening. These are the same values spheroidIsWGS84 tests for.
    ''' </summary>
    Private Sub displayWGS84()
        txtDx.Text = "0"
        txtDy.Text = "0"
        txtDz.Text = "0"
        txtRx.Text = "0"
        txtRy.Text = "0"
        txtRz.Text = "0"
        txtScale.Text = "0"
        txtA.Text = "6378137"
        txt1F.Text = "298.257223563"
    End Sub
    ''' <summary>
    ''' Loads UTM defaults: 6-degree zones, central scale factor 0.9996, false easting 500000 and
    ''' southern false northing 10000000. The zone is 56, whose central meridian is 153 degrees east
    ''' (56 × 6 − 183 = 153).
    ''' </summary>
    Private Sub displayUTM()
        txtZoneWidth.Text = "6"
        txtCMScale.Text = "0.9996"
        txtNorthing.Text = "10000000"
        txtEasting.Text = "500000"
        txtLon0.Text = "153"
        txtLat0.Text = "0"
        txtZoneNo.Text = "56"
        txtCM.Text = "153"
    End Sub
    ''' <summary>
    ''' The structs are filled in a fixed order, and an exception in one skips those after it.
    ''' </summary>
    Private Sub fillStructs()
        Try
            fillGridStruct()
            fillSpheroidStruct()
            fillSettingsStruct()
        Catch ex As Exception
            Log.logError(ex, "ceeMain.fillStructs()")
        End Try
    End Sub
    Private Sub showSpheroidSettings()
        Try
            Dim ss As SpheroidalSettings = SpheroidalSettings.getInstance
            ' Passes the current text of the nine spheroid boxes to the instance from getInstance,
            ' so the dialog opens showing the form's values.
            ss.getParentValues(txtDx.Text, txtDy.Text, txtDz.Text, txtRx.Text, txtRy.Text, txtRz.Text, txtA.Text, txt1F.Text, txtScale.Text)
            ss.Show()
        Catch ex As Exception
            Log.logError(ex, "ceeMain.showSpheroidSettings()")
        End Try
    End Sub
    Public Function spheroidIsWGS84() As Boolean
        'Default title of spheroid: WGS 84
        Dim isWGS As Boolean = True
        ' Each text is converted to a number implicitly for the comparison, so "0.0" counts as
        ' zero. Every check runs, and any single mismatch gives False. Non-numeric text throws,
        ' which is logged, and the function returns False.
        Try
            ' WGS 84 has all 0 settings,
            If txtDx.Text <> 0 Then isWGS = False
            If txtDy.Text <> 0 Then isWGS = False
            If txtDz.Text <> 0 Then isWGS = False
            If txtRx.Text <> 0 Then isWGS = False
            If txtRy.Text <> 0 Then isWGS = False
            If txtRz.Text <> 0 Then isWGS = False

            ' has the following specific settings (A & 1/F)
            If txtA.Text <> 6378137 Then isWGS = False
            If txt1F.Text <> 298.257223563 Then isWGS = False

            ' and it has a scale factor of 0.
            If txtScale.Text <> 0 Then isWGS = False
            Return isWGS
        Catch ex As Exception
            Log.logError(ex, "ceeMain.spheroidIsWGS84()")
        End Try
    End Function
    Private Sub showGridSettings()
        Try
            Dim gs As GridSettings = GridSettings.getInstance
            ' Passes the seven grid boxes to the GridSettings instance before it is shown, so the
            ' dialog starts from the form's values.
            gs.getParentValues(txtZoneWidth.Text, txtCMScale.Text, txtCM.Text, txtLat0.Text, txtLon0.Text, txtNorthing.Text, txtEasting.Text)
            gs.Show()
        Catch ex As Exception
            Log.logError(ex, "ceeMain.showGridSettings()")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces blank or non-numeric entries with the defaults of displayUTM and displayWGS84 and
    ''' keeps valid ones. For example, "abc" in the easting box becomes 500000, while "250000"
    ''' stays. The zone number and central meridian boxes are not checked.
    ''' </summary>
    Private Sub validateSettings()
        If Trim(txtZoneWidth.Text) = "" Or Not IsNumeric(txtZoneWidth.Text) Then txtZoneWidth.Text = "6"
        If Trim(txtCMScale.Text) = "" Or Not IsNumeric(txtCMScale.Text) Then txtCMScale.Text = "0.9996"
        If Trim(txtEasting.Text) = "" Or Not IsNumeric(txtEasting.Text) Then txtEasting.Text = "500000"
        If Trim(txtNorthing.Text) = "" Or Not IsNumeric(txtNorthing.Text) Then txtNorthing.Text = "10000000"
        If Trim(txtLat0.Text) = "" Or Not IsNumeric(txtLat0.Text) Then txtLat0.Text = "0"
        If Trim(txtLon0.Text) = "" Or Not IsNumeric(txtLon0.Text) Then txtLon0.Text = "153"
        If Trim(txtDx.Text) = "" Or Not IsNumeric(txtDx.Text) Then txtDx.Text = "0"
        If Trim(txtDy.Text) = "" Or Not IsNumeric(txtDy.Text) Then txtDy.Text = "0"
        If Trim(txtDz.Text) = "" Or Not IsNumeric(txtDz.Text) Then txtDz.Text = "0"
        If Trim(txtRx.Text) = "" Or Not IsNumeric(txtRx.Text) Then txtRx.Text = "0"
        If Trim(txtRy.Text) = "" Or Not IsNumeric(txtRy.Text) Then txtRy.Text = "0"
        If Trim(txtRz.Text) = "" Or Not IsNumeric(txtRz.Text) Then txtRz.Text = "0"
        If Trim(txtScale.Text) = "" Or Not IsNumeric(txtScale.Text) Then txtScale.Text = "0"
        If Trim(txtA.Text) = "" Or Not IsNumeric(txtA.Text) Then txtA.Text = "6378137"
        If Trim(txt1F.Text) = "" Or Not IsNumeric(txt1F.Text) Then txt1F.Text = "298.257223563"
    End Sub

    Private Sub btnGridSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGridSetting.Click
        showGridSettings()
    End Sub

    Private Sub btnWGS84_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnWGS84.Click
        displayWGS84()
    End Sub

    Private Sub btnSpheroidSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpheroidSettings.Click
        showSpheroidSettings()
    End Sub

#End Region

#Region "Step 4: Processing"

    Private Sub btnCapture_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCapture.Click
        If btnCapture.Text = "Capture" Then
            beginCapture()
        Else
            endCapture()
        End If
    End Sub
    Private Sub lvAvailable_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvAvailable.DoubleClick
        selectSome()
        ensureSelectedItems()
    End Sub
    Private Sub lvSelected_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvSelected.DoubleClick
        deselectSome()
        ensureSelectedItems()
    End Sub
    Private Sub btnUTM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUTM.Click
        displayUTM()
    End Sub
    Private Sub btnOutputDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOutputDir.Click
        openFolderDialog(TypeOfDirectory.OutputDirectory, txtOutputDir)
    End Sub
    Private Sub cmbOutputFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbOutputFormat.SelectedIndexChanged
        processInit()
    End Sub
    ''' <summary>
    ''' isFileSelected is set even when reading the details failed; DoubleClick does the same.
    ''' </summary>
    Private Sub lvProcessing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lvProcessing.Click
        showFileDetails()
        isFileSelected = True
    End Sub
    Private Sub lvProcessing_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvProcessing.DoubleClick
        showFileDetails()
        isFileSelected = True
    End Sub
    ''' <summary>
    ''' Moves the highlight one row up for Up or NumPad8 and one row down for Down or NumPad2,
    ''' staying within the first and last rows. For example, Up on row 0 stays on row 0, and any
    ''' other key reselects the current row.
    ''' </summary>
    Private Sub lvProcessing_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvProcessing.KeyDown
        If lvProcessing.SelectedIndices.Count = 0 Then Exit Sub
        Dim selidx As Integer = lvProcessing.SelectedIndices(0)
        If e.KeyCode = Keys.NumPad8 Or e.KeyCode = Keys.Up Then
            If selidx > 0 Then selidx = selidx - 1
        End If
        If e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.Down Then
            If selidx < (lvProcessing.Items.Count - 1) Then selidx = selidx + 1
        End If
        lvProcessing.Items(selidx).Selected = True
    End Sub
#End Region

    Private Sub linkWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkWebsite.LinkClicked
        ' Hands a fixed web address to Process.Start, which opens it with the system's default
        ' handler.
        Process.Start("http://www.vendor.example")
    End Sub

End Class
