''' <summary>
''' Collects the outcome of a batch file-processing run and writes it as a plain-text report. A
''' constructor builds the header (the user setting and the list of original files), and the add
''' methods record each file as successful, failed, cancelled or in error, together with detailed
''' error lists. createSummary then appends each section to the header and writes the lines to a
''' timestamped file named after the first original file. viewSummary opens that file. The report's
''' order is fixed by the call sequence: construct, add results, createSummary, then viewSummary.
''' </summary>
Public Class ProcessSummary
    Dim summaryFileName As String = "psummary.txt"
    Dim summaryFilePath As String
    Dim successCnt As Integer = 0
    Dim unSuccessCnt As Integer = 0
    Dim cancelCnt As Integer = 0
    Dim errorCnt As Integer = 0
    Dim originalCnt As Integer = 0

    Dim inOS As CeeStructures.OutputSettings
    Dim inFD As CeeStructures.FileDetails
    Dim inGD As CeeStructures.GridDetails
    Dim inSD As CeeStructures.SpheroidDetails

    ''' <summary>
    ''' Ordered lines of the finished report. The header goes in first and the section lists are
    ''' appended only in finalizeSummary.
    ''' </summary>
    Dim summary As New ArrayList
    Dim analysiserrors As New ArrayList
    Dim errors As New ArrayList
    Dim alFileErrors As New ArrayList
    Dim originalFiles As New ArrayList

    ''' <summary>
    ''' Each section list starts with its own heading, so file names added later fall under the
    ''' right heading.
    ''' </summary>
    Dim cancelledFiles As New ArrayList
    Dim unSuccessfulFiles As New ArrayList
    Dim successfulFiles As New ArrayList

    Public Sub New()
        summaryFilePath = Application.StartupPath & "\" & summaryFileName
        ' Major version 6 or later moves the default path from the program folder to a subfolder
        ' of My Documents, which is created on first use.
        If Environment.OSVersion.Version.Major >= 6 Then
            ' Set the temporary path
            summaryFilePath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SYTAVEL BridaRel\"
            ' Create the directory if necessary.
            If Not System.IO.Directory.Exists(summaryFilePath) Then
                System.IO.Directory.CreateDirectory(summaryFilePath)
            End If
            ' Add the filename to the path.
            summaryFilePath &= summaryFileName
        End If
        initializeSummary()
    End Sub

    ''' <summary>
    ''' The settings and originals must be stored before initializeSummary runs, because the header
    ''' reads inOS and lists originalFiles.
    ''' </summary>
    Public Sub New(ByVal originals As ArrayList, ByVal fd As CeeStructures.FileDetails, ByVal gd As CeeStructures.GridDetails, ByVal sd As CeeStructures.SpheroidDetails, ByVal os As CeeStructures.OutputSettings)
        summaryFilePath = Application.StartupPath & "\" & summaryFileName
        If Environment.OSVersion.Version.Major >= 6 Then
            ' Set the temporary path
            summaryFilePath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SYTAVEL BridaRel\"
            ' Create the directory if necessary.
            If Not System.IO.Directory.Exists(summaryFilePath) Then
                System.IO.Directory.CreateDirectory(summaryFilePath)
            End If
            ' Add the filename to the path.
            summaryFilePath &= summaryFileName
        End If
        inOS = os
        inFD = fd
        inGD = gd
        inSD = sd
        If originals IsNot Nothing Then
            ' originals are copied into this class's own list, so later changes to the caller's
            ' list do not reach the header.
            originalFiles.Clear()
            originalFiles.AddRange(originals)
        End If
        initializeSummary()
    End Sub

    ''' <summary>
    ''' Builds the header and section headings from scratch. clearLists resets the sections and
    ''' counters but leaves originalFiles and alFileErrors untouched.
    ''' </summary>
    Private Sub initializeSummary()
        Try
            clearLists()
            summary.Add("SYTAVEL BridaRel - " & DateTime.Now.Year.ToString)
            summary.Add("CYDAREL v" & version)
            summary.Add("")
            summary.Add("Process Summary")
            summary.Add("Date : " & DateTime.Now.ToShortDateString)
            summary.Add("Time : " & DateTime.Now.ToShortTimeString)
            summary.Add("---------------------------------------------------------")
            summary.Add("")
            summary.Add("User Settings")
            summary.Add("")
            summary.Add("RTK Antenna Height Applied : " & inOS.rtkantenna)
            summary.Add("")
            summary.Add("")
            summary.Add("")
            ' The count and list are taken now, so files added later through addOriginalFile
            ' appear only in the name of the output file, not in this header.
            summary.Add(originalFiles.Count & " original file(s):")
            summary.Add("")
            summary.AddRange(originalFiles)
            summary.Add("")
            successfulFiles.Add(vbCrLf & "Files processed :")
            successfulFiles.Add("")
            unSuccessfulFiles.Add(vbCrLf & "Failed files :")
            unSuccessfulFiles.Add("")
            cancelledFiles.Add(vbCrLf & "Cancelled files :")
            cancelledFiles.Add("")
            errors.Add(vbCrLf & "Errors found :")
            errors.Add("")
        Catch ex As Exception
            logError(ex, "ProcessSummary.initializeSummary()")
        End Try
    End Sub

    ''' <summary>
    ''' Footers report each counter. The processed-files section is always written, while the other
    ''' sections appear only when their counter is above zero. For example, two successes and no
    ''' failures give only the processed section.
    ''' </summary>
    Private Sub finalizeSummary()
        Try
            successfulFiles.Add("")
            successfulFiles.Add(successCnt & " file(s) processed.")
            successfulFiles.Add("")
            unSuccessfulFiles.Add("")
            unSuccessfulFiles.Add(unSuccessCnt & " file(s) were unsuccessful.")
            unSuccessfulFiles.Add("")
            cancelledFiles.Add("")
            cancelledFiles.Add(cancelCnt & " file(s) cancelled by the user.")
            cancelledFiles.Add("")
            errors.Add("")
            errors.Add("Error(s) were detected in " & errorCnt & " file(s).")
            errors.Add("(Note: CYDAREL was not able to correct these errors.)")
            summary.AddRange(successfulFiles)
            If unSuccessCnt > 0 Then summary.AddRange(unSuccessfulFiles)
            If cancelCnt > 0 Then summary.AddRange(cancelledFiles)
            If errorCnt > 0 Then summary.AddRange(errors)
            addFileErrors()
        Catch ex As Exception
            logError(ex, "ProcessSummary.initializeSummary()")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one block per FileErrors record: a filename line, then each stored error on its own
    ''' line, then a blank line.
    ''' </summary>
    Private Sub addFileErrors()
        Try
            If alFileErrors IsNot Nothing AndAlso alFileErrors.Count > 0 Then
                summary.Add("")
                summary.Add("-----------------------")
                summary.Add("Detailed Error Analysis")
                summary.Add("-----------------------")
                summary.Add("(Note: CYDAREL was able to remove these errors and continue processing.)")
                summary.Add("")
                For ct As Long = 0 To alFileErrors.Count - 1
                    Dim fe As CeeStructures.FileErrors = CType(alFileErrors.Item(ct), CeeStructures.FileErrors)
                    summary.Add("Filename : " & fe.filename)
                    For cnt As Long = 0 To fe.errors.Count - 1
                        summary.Add(fe.errors.Item(cnt))
                    Next
                    summary.Add("")
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub clearLists()
        successfulFiles.Clear()
        unSuccessfulFiles.Clear()
        cancelledFiles.Clear()
        errors.Clear()
        summary.Clear()
        successCnt = 0
        unSuccessCnt = 0
        cancelCnt = 0
        errorCnt = 0
    End Sub

    ''' <summary>
    ''' Each add method also increments its section's counter, which decides in finalizeSummary
    ''' whether that section is printed.
    ''' </summary>
    Public Sub addSuccessfulFile(ByVal filename As String)
        successfulFiles.Add(filename)
        successCnt += 1
    End Sub

    Public Sub addUnsuccessfulFile(ByVal filename As String)
        unSuccessfulFiles.Add(filename)
        unSuccessCnt += 1
    End Sub

    Public Sub addOriginalFile(ByVal filename As String)
        originalFiles.Add(filename)
        originalCnt += 1
    End Sub

    Public Sub addOriginalFiles(ByVal files As ArrayList)
        originalFiles.AddRange(files)
    End Sub

    Public Sub addCancelledFile(ByVal filename As String)
        cancelledFiles.Add(filename)
        cancelCnt += 1
    End Sub

    Public Sub addError(ByVal filename As String)
        errors.Add(filename)
        errorCnt += 1
    End Sub

    ''' <summary>
    ''' Inside this method the parameter errors hides the errors field, so the copy is made from the
    ''' caller's list. Copying keeps the record stable if the caller reuses that list.
    ''' </summary>
    Public Sub addErrorSummary(ByVal filename As String, ByVal errors As ArrayList)
        Try
            Dim fe As New CeeStructures.FileErrors
            fe.filename = filename
            fe.errors = New ArrayList(errors)
            alFileErrors.Add(fe)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Call this once, after all results have been added, because it finalizes the sections before
    ''' writing.
    ''' </summary>
    Public Sub createSummary()
        Try
            finalizeSummary()
            Dim sw As System.IO.StreamWriter
            ' The report is placed beside the first original file. With no originals, Item(0)
            ' throws and the catch shows the error message.
            Dim tmpFilename As String = CType(originalFiles.Item(0), String)
            Dim extPos As Integer = InStrRev(tmpFilename, ".")
            ' The extension is stripped only when the last dot comes after the last backslash.
            ' "C:\d\obs.txt" becomes "C:\d\obs", while "C:\d.v1\obs" stays whole.
            If extPos > InStrRev(tmpFilename, "\") Then tmpFilename = Left(tmpFilename, extPos - 1)
            summaryFilePath = tmpFilename & "-"
            ' Date and time parts are not zero-padded, so day 5 is written as "5" and not "05".
            summaryFilePath &= "Summary-" & DateTime.Now.Day.ToString & "-" & DateTime.Now.Month.ToString & "-" & DateTime.Now.Year.ToString & " - "
            summaryFilePath &= DateTime.Now.Hour.ToString & "-" & DateTime.Now.Minute.ToString & "-" & DateTime.Now.Second.ToString & ".txt"
            sw = New System.IO.StreamWriter(summaryFilePath)
            For cnt As Long = 0 To summary.Count - 1
                sw.WriteLine(CType(summary.Item(cnt), String))
            Next
            ' The lines are cleared once written, but the section lists keep their contents.
            summary.Clear()
            sw.Close()
        Catch ex As Exception
            MsgBox("Error creating process summary.", MsgBoxStyle.Exclamation)
            logError(ex, "ProcessSummary.createSummary()")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current summaryFilePath in Notepad. Before createSummary, this is still the
    ''' default psummary.txt path set by the constructor.
    ''' </summary>
    Public Sub viewSummary()
        Try
            System.Diagnostics.Process.Start("notepad.exe", summaryFilePath)
        Catch ex As Exception
            MsgBox("Error viewing process summary.", MsgBoxStyle.Exclamation)
            logError(ex, "ProcessSummary.viewSummary()")
        End Try
    End Sub

End Class
