Imports System.IO
Imports System.Security.Permissions
Imports System.IO.Ports
Imports Microsoft.Win32

Imports ralroNor
Imports CydaRel.Log


Partial Public Class ceeMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-evaluates the processing settings through processInit
    ''' when the output format changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbOutputFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutputFormat.TextChanged
        ' Setting Text from setPreferences also raises this, so restoring preferences reruns
        ' processInit.
        processInit()
    End Sub
    ''' <summary>
    ''' Shows the elapsed processing time when the user clicks "Commence Processing"
    ''' </summary>
    ''' <param name="flag"></param>
    ''' <remarks></remarks>
    Private Sub showTime(ByVal flag As Boolean)
        lblElapsed.Visible = flag
        lblTime.Visible = flag
    End Sub
    ''' <summary>
    ''' Set the time on the label with the generateNewTime method
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        lblTime.Text = generateNewTime()
        ' Mono's SerialPort raises no DataReceived, so data waiting at the port is handed to that
        ' handler on each tick of the capture.
        If sePortCtrl.IsOpen AndAlso sePortCtrl.BytesToRead > 0 Then sePortCtrl_DataReceived(sePortCtrl, Nothing)
    End Sub
    ''' <summary>
    ''' Capture the processing that takes place and set it on the form.
    ''' </summary>
    ''' <returns>A string str that is the elapsed time</returns>
    ''' <remarks></remarks>
    Private Function generateNewTime() As String
        Dim str As String
        ' Hours excludes whole days, so a run longer than 24 hours shows the hours modulo 24. For
        ' example, 1 h 5 min 9 s gives "01:05:09".
        Dim elap As System.TimeSpan = DateTime.Now.Subtract(initialTime)
        If elap.Hours < 10 Then
            str = "0" + elap.Hours.ToString
        Else
            str = elap.Hours.ToString
        End If
        str = str + ":"
        ' A value below 10 has one digit, so it gets a leading zero.
        If elap.Minutes.ToString.Length <> 2 Then
            str = str + "0" + elap.Minutes.ToString
        Else
            str = str + elap.Minutes.ToString
        End If
        str = str + ":"
        If elap.Seconds.ToString.Length <> 2 Then
            str = str + "0" + elap.Seconds.ToString
        Else
            str = str + elap.Seconds.ToString
        End If
        Return str
    End Function

    ''' <summary>
    ''' This function saves the values in the controls which the user
    ''' has worked with in the application
    ''' </summary>
    ''' <returns>
    ''' preferences
    ''' </returns>
    ''' <remarks>
    ''' preferences.Add(value)
    ''' structure form {String, String, String, String, String, Boolean}
    ''' </remarks>
    Private Function getPreferences() As ArrayList

        Dim preferences As New ArrayList
        Try
            ' This order is what setPreferences reads back by index, so keep both in step when
            ' adding an item.
            preferences.Add(cmbPorts.Text)
            preferences.Add(cmbBaudRate.Text)
            preferences.Add(txtDirectoryStep1.Text)
            preferences.Add(cmbOutputFormat.Text)
            preferences.Add(cmbFilters.Text)
            preferences.Add(cbInterpolate.Checked)
            Return preferences
        Catch ex As Exception
            ' A list returned after a failure holds only the items added before it.
            Log.logError(ex, "ceeMain.getPreferences()")
            Return preferences
        End Try

    End Function
    ''' <summary>
    ''' Sets the values for the form items
    ''' </summary>
    ''' <param name="preferences">the preferences ArrayList</param>
    ''' <remarks></remarks>
    Private Sub setPreferences(ByVal preferences As ArrayList)
        Try
            If preferences Is Nothing Then
                Exit Sub
            End If
            ' Indexes follow the order getPreferences adds them. A shorter list throws at the
            ' first missing index; the exception is logged and later controls keep their current
            ' values.
            cmbPorts.Text = preferences(0)
            cmbBaudRate.Text = preferences(1)
            ' A saved directory that no longer exists is skipped, leaving all three directory
            ' boxes as they are. Otherwise all three get the same path.
            If Directory.Exists(preferences(2)) Then
                txtDirectoryStep1.Text = preferences(2)
                txtDirectoryStep2.Text = txtDirectoryStep1.Text
                txtOutputDir.Text = txtDirectoryStep1.Text
            End If

            ' These assignments raise the combo change handlers, which call processInit. The
            ' filter handler also clears cbInterpolate.
            cmbOutputFormat.Text = preferences(3)
            cmbFilters.Text = preferences(4)
            ' Must stay after the filter line; otherwise the filter handler would uncheck the
            ' restored value.
            cbInterpolate.Checked = preferences(5)
        Catch ex As Exception
            Log.logError(ex, "ceeMain.setPreferences()")
        End Try

    End Sub
    ''' <summary>
    ''' When the form is closed, the most recently used
    ''' input values are saved as preferences.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ceeMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Hceemain = Nothing
        ' Preferences are read while the controls still hold the user's last values.
        savePreferences(getPreferences)
    End Sub

    ''' <summary>
    ''' Sets the description for the filter selected while preventing
    ''' user from attempting an invalid combination of selections.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbFilters_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFilters.SelectedValueChanged, cmbFilters.VisibleChanged
        ' Interpolation is only offered when the filter or the output format is at index 0. Any
        ' filter change also clears the box.
        cbInterpolate.Enabled = (cmbFilters.SelectedIndex = 0 Or cmbOutputFormat.SelectedIndex = 0)
        ' If the box was checked, this raises CheckStateChanged, which re-enables cmbFilters and
        ' runs processInit before the call below.
        cbInterpolate.Checked = False

        showFilterMessage(cmbFilters.SelectedIndex)
        processInit()
    End Sub
    ''' <summary>
    ''' Disables the filter selection while interpolation is checked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbInterpolate_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInterpolate.CheckStateChanged
        ' Filter and interpolation exclude each other: while interpolating, the filter stays fixed
        ' at its current choice.
        cmbFilters.Enabled = Not CBool(cbInterpolate.Checked)
        processInit()
    End Sub
    ''' <summary>
    ''' Explains in a label the user's choice of data filter.
    ''' </summary>
    ''' <param name="type">the cmbFilters index</param>
    ''' <remarks></remarks>
    Private Sub showFilterMessage(ByVal type As Short)
        ' Any index outside 0 to 4, such as -1 with nothing selected, leaves the label empty.
        Dim msg As String = ""

        ' The device choice decides which output extensions are described. Indexes 3 and 4 read
        ' the same for both devices.
        If (RadioButtonEvlatec.Checked = True) Then
            Select Case type
                Case 0
                    msg = "No Filter applied to the data in the output file(.cpr)"
                Case 1
                    msg = "Only GPS positions are output to file (.cpo)"
                Case 2
                    msg = "Interpolated position(s) where mark(s) occurred (.cme)"
                Case 3
                    msg = "GPS fix lines & HF depths only (.chf)"
                Case 4
                    msg = "GPS fix lines & LF depths only (.clf)"
            End Select
        Else
            Select Case type
                Case 0
                    msg = "No Filter applied to the data in the output file(.csv)"
                Case 1
                    msg = "Only GNSS positions with averaged result (.csv)"
                Case 2
                    msg = "No Filter output file (.csv) and Event file (.csv)"
                Case 3
                    msg = "GPS fix lines & HF depths only (.chf)"
                Case 4
                    msg = "GPS fix lines & LF depths only (.clf)"
            End Select
        End If
        lblFilterDesc.Text = msg
    End Sub

    Private Sub ceeMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus, so focus returns to Next after every
        ' switch back to this window.
        btnNext.Focus()
    End Sub

    ''' <summary>
    ''' Opens the summary of the last processing run for the
    ''' selected device and output format.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnViewSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewSummary.Click
        ' The summary source depends on the device. Evlatec uses summary; otherwise output format
        ' index 0 uses toCPR_format and any other index uses toMiraZo. Nothing opens until a
        ' summary file name exists.
        If RadioButtonEvlatec.Checked = True Then
            If Not summary Is Nothing Then summary.viewSummary()
        ElseIf cmbOutputFormat.SelectedIndex <> 0 Then
            If toMiraZo.summaryFileName IsNot Nothing Then
                toMiraZo.openSummaryFile()
            End If
        Else
            If toCPR_format.summaryFileName IsNot Nothing Then
                toCPR_format.openSummaryFile()
            End If
        End If
    End Sub

    Private Sub lvProcessing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvProcessing.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so details are shown only
        ' while an item is selected.
        If Me.lvProcessing.SelectedItems.Count > 0 Then
            showFileDetails()
        End If
    End Sub
    ''' <summary>
    ''' Limits the number of digits in the 1F Speed threshold
    ''' text box to 13
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txt1F_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt1F.TextChanged

        ' Counts all characters, not only digits. Assigning the shortened text raises TextChanged
        ' once more; that pass finds 13 characters and stops.
        If txt1F.Text.Length > 13 Then
            txt1F.Text = txt1F.Text.Substring(0, 13)
        End If

    End Sub
    ''' <summary>
    ''' Check for the entry in antenna height to be entered as a number
    ''' between -99.99 and 999.99.  If not, a dialog box is shown and the user is
    ''' intended to reenter the value.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAntHgt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAntHgt.Leave
        ' Despite its name, this runs on Leave, not on every keystroke. An empty box is accepted
        ' as is.
        Dim minV As Double = -99.99
        Dim maxV As Double = 999.99

        Try
            If IsNumeric(txtAntHgt.Text) = False Then
                If txtAntHgt.Text = "" Then
                    Exit Sub
                Else
                    MessageBox.Show("Please enter a numeric value for antenna height and try again.", "Invalid entry", MessageBoxButtons.OK)
                    txtAntHgt.Text = "0.00"
                    txtAntHgt.Focus()
                    Exit Sub
                End If
            End If
            ' The text is converted to Double for these comparisons. An out-of-range value stays
            ' in the box and focus returns to it.
            If (txtAntHgt.Text > maxV) OrElse (txtAntHgt.Text < minV) Then
                MessageBox.Show("Please enter a numeric value for antenna height " & vbCrLf & "between " & minV & " and " & maxV & " for antenna height.", "Outside of allowed range", MessageBoxButtons.OK)
                txtAntHgt.Focus()
            Else
                ' Writes back the parsed number in its shortest form, so "012.30" becomes "12.3".
                ' Any exception in this handler is discarded.
                txtAntHgt.Text = CDbl(txtAntHgt.Text)
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs on every change, so clearing the box shows the non-numeric message and resets it to
    ''' "0". Writing Text here raises this handler again with a whole number in range.
    ''' </summary>
    Private Sub txtLatency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLatency.TextChanged
        Dim minV As Double = 0
        Dim maxV As Integer = 2000

        Try
            If IsNumeric(txtLatency.Text) = False Then

                MessageBox.Show("Please enter a numeric value for latency and try again.", "Non numeric characters", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtLatency.Text = "0"
                txtLatency.Focus()
                Exit Sub

            End If

            ' Rounded to the nearest whole number, halves to even, as CInt does below: "12.5"
            ' becomes 12 and "12.6" becomes 13. Values beyond Integer range are out of range too.
            If Math.Round(CDbl(txtLatency.Text)) > maxV OrElse Math.Round(CDbl(txtLatency.Text)) < minV Then
                MessageBox.Show("Please enter a latency value in milliseconds " & vbCrLf & "between " & minV & " and " & maxV & ".", "Value out of range", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtLatency.Text = "0"
                txtLatency.Focus()
            Else
                ' Replaces a fractional entry with its rounded whole number before processInit
                ' picks it up.
                txtLatency.Text = CInt(txtLatency.Text)
                processInit()
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ceeMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim key As Char = e.KeyChar

        If Char.IsLetter(key) = True Then
            ' The sequence restarts only when the typed letters no longer occur anywhere inside
            ' sExpectedTest. A match is case-sensitive and hides this form. Non-letter keys are
            ' ignored and don't reset anything.
            sCurrentTest &= key
            'is sCurrentTest the same as sExpectedTest
            If String.Compare(sExpectedTest, sCurrentTest) = 0 Then
                'reset so you can go back & forth and always restart sequence
                sCurrentTest = ""
                'proceed to testmain form
                Me.Hide()

                frmTestMain = TestMain.getInstance()
                frmTestMain.Show()
                frmTestMain.BringToFront()
            End If
            'Check to see whether current entry follows the sExpectedTest if false then reset &
            'start the sequence over
            If sExpectedTest.IndexOf(sCurrentTest) = -1 Then
                'reset since the character doesn't fit pattern
                sCurrentTest = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' SerialPort raises DataReceived on a secondary thread, not the UI thread. Each chunk is
    ''' appended and the file closed again, so data written so far stays on disk between events.
    ''' </summary>
    Private Sub sePortCtrl_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles sePortCtrl.DataReceived
        Dim sw As StreamWriter
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            isDataStreamed = True
            ' Append mode creates the file on first use and adds to it afterwards. streamFilePath
            ' must be set before data arrives.
            sw = New StreamWriter(streamFilePath, True)
            ' ReadExisting returns whatever has arrived, which may end mid-line. Chunks are
            ' written unchanged, so line breaks come from the stream itself.
            Dim line As String = sePortCtrl.ReadExisting()
            sw.Write(line)
            displayMessage(line)
            line = ""
            sw.Flush()
            sw.Close()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex As Exception
            displayMessage(ex.Message)
            If Not sw Is Nothing Then sw.Close()
        End Try


    End Sub


    ''' <summary>
    ''' Fires both for the radio that becomes unchecked and for the one that becomes checked. Either
    ''' way a device is chosen, so Next is enabled.
    ''' </summary>
    Private Sub RadioButtonCeeScope_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonEvlatec.CheckedChanged, RadioButtonCeeScope.CheckedChanged
        btnNext.Enabled = True

    End Sub


    ''' <summary>
    ''' Shared by PreviewKeyDown and Leave; only Enter or leaving the box commits the path. Pressing
    ''' Enter and then leaving commits twice.
    ''' </summary>
    Private Sub txtDirectoryStep2Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDirectoryStep2.PreviewKeyDown, txtDirectoryStep2.Leave
        Dim bFlag As Boolean = False

        If TypeOf e Is System.Windows.Forms.PreviewKeyDownEventArgs Then
            Dim ev As System.Windows.Forms.PreviewKeyDownEventArgs
            ev = e
            If ev.KeyCode = Windows.Forms.Keys.Enter Then
                bFlag = True
            End If
        Else
            bFlag = True
        End If

        If bFlag = True Then
            txtDirectoryStep1.Text = txtDirectoryStep2.Text
            txtOutputDir.Text = txtDirectoryStep2.Text
            ' Both lists are emptied first, so no item from the previous directory stays listed.
            lvAvailable.Items.Clear()
            lvSelected.Items.Clear()
            loadRawFiles()
            ensureSelectedItems()
        End If

    End Sub


    ''' <summary>
    ''' Unlike the Step 2 box, committing here only mirrors the path and does not reload the file
    ''' lists.
    ''' </summary>
    Private Sub downloadDirectoryStep2Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDirectoryStep1.PreviewKeyDown, txtDirectoryStep1.Leave
        Dim bFlag As Boolean = False

        If TypeOf e Is System.Windows.Forms.PreviewKeyDownEventArgs Then
            Dim ev As System.Windows.Forms.PreviewKeyDownEventArgs
            ev = e
            If ev.KeyCode = Windows.Forms.Keys.Enter Then
                bFlag = True
            End If
        Else
            bFlag = True
        End If

        If bFlag = True Then
            txtDirectoryStep2.Text = txtDirectoryStep1.Text
            txtOutputDir.Text = txtDirectoryStep1.Text
        End If

    End Sub

End Class
