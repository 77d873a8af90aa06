Imports System.Environment, System.IO, System.Windows.Forms.Application

''' <summary>
''' Appends error entries to cydarel.log. If logging fails, a message box is shown instead of
''' throwing.
''' </summary>
Module Log

    Private logName As String = "cydarel.log"
    ''' <summary>
    ''' Defaults to a logs folder beside the executable. On OS major version 6 or later both methods
    ''' replace it with a folder under the user's documents, and the change stays for the module.
    ''' </summary>
    Private logPath As String = StartupPath & "\logs\"

    Public Sub logError(ByVal err As Exception, ByVal method As String)

        Dim logFile As FileStream
        Dim logWriter As StreamWriter

        Try
            'set log path in windows vista
            If Environment.OSVersion.Version.Major >= 6 Then
                logPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SYTAVEL BridaRel\logs\"
                If Not Directory.Exists(logPath) Then Directory.CreateDirectory(logPath)
            End If

            'check if logfile exists
            If Not File.Exists(logPath & logName) Then

                'create the log file
                If Not My.Computer.FileSystem.DirectoryExists(logPath) Then My.Computer.FileSystem.CreateDirectory(logPath)
                ' CreateNew is used when the file is absent, Append otherwise.
                logFile = New FileStream(logPath & logName, FileMode.CreateNew, FileAccess.Write)
            Else
                logFile = New FileStream(logPath & logName, FileMode.Append, FileAccess.Write)
            End If

            'write to the log
            logWriter = New StreamWriter(logFile)
            logWriter.BaseStream.Seek(0, SeekOrigin.End)
            logWriter.WriteLine(BuildErrorString(err, method))

        Catch ex As Exception

            MsgBox("Unable to write error to log." & vbNewLine & _
                   "Please Contact SYTAVEL BridaRel", MsgBoxStyle.Critical)

        Finally

            ' Closing the writer also closes logFile.
            If logWriter IsNot Nothing Then
                logWriter.Flush()
                logWriter.Close()
            End If
            If logFile IsNot Nothing Then logFile.Close()

        End Try

    End Sub

    Public Sub openLogFile()

        Try
            'set log path in windows vista
            If Environment.OSVersion.Version.Major >= 6 Then
                ' Must follow the same path rule as logError, or notepad opens a different file.
                logPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SYTAVEL BridaRel\logs\"
                If Not Directory.Exists(logPath) Then Directory.CreateDirectory(logPath)
            End If

            Process.Start("notepad.exe", logPath & logName)

        Catch ex As Exception

            MsgBox("Unable to open notepad.", MsgBoxStyle.Exclamation)

        End Try

    End Sub

    Private Function BuildErrorString(ByVal err As Exception, ByVal methodname As String) As String

        Dim sTime As String, sDate As String, sOut As String

        sDate = Date.Now.ToShortDateString
        sTime = Get24HourTime(Date.Now.ToShortTimeString)

        ' Only the message is kept, not the stack trace. The trailing blank line separates
        ' entries.
        sOut = "Date     : " & sDate & vbNewLine & _
               "Time     : " & sTime & vbNewLine & _
               "Error    : " & err.Message & vbNewLine & _
               "Source   : " & methodname & vbNewLine & vbNewLine

        Return sOut

    End Function

    ''' <summary>
    ''' Expects a short time such as "h:mm AM". For example, "3:07 PM" gives "15:07", "12:30 AM"
    ''' gives "00:30" and "9:05 AM" gives "09:05". A time with no suffix, such as "15:07", is
    ''' already on the 24-hour clock and comes back unchanged. On error it shows a message and
    ''' returns Nothing.
    ''' </summary>
    Private Function Get24HourTime(ByVal time As String) As String

        Dim sHR As String, sMN As String

        Try
            If Char.IsDigit(time, time.Length - 1) Then Return time

            'convert hour to 24hr clock
            For n As Integer = 0 To time.IndexOf(":")

                ' Collects the hour digits, then keeps only the text after the colon.
                If n = time.IndexOf(":") Then
                    time = time.Substring(time.IndexOf(":") + 1)
                Else
                    sHR += time.Substring(n, 1)
                End If

            Next

            If time.Substring(time.Length - 2, 1) = "P" Then

                'add 12 to hr
                If sHR <> "12" Then sHR = CInt(sHR) + 12
            Else
                If sHR.Length < 2 Then
                    sHR = "0" & sHR
                ElseIf sHR = "12" Then
                    sHR = "00"
                End If
            End If

            'rebuild time string with 24hr conversion
            time = sHR & ":" & time
            ' Drops the trailing " AM" or " PM".
            time = time.Substring(0, time.Length - 3)
            Get24HourTime = time

        Catch ex As Exception

            MsgBox("Unable to write error to log." & vbNewLine & _
                   "Please Contact SYTAVEL BridaRel", MsgBoxStyle.Critical)

        End Try

    End Function

End Module
