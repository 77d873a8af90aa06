Imports System.Reflection

''' <summary>
''' Step 1's capture, from the text the port delivered (download.dat) to the files written when
''' the user presses Stop. The port itself is not opened here, so the two private fields that
''' receiving sets are set directly.
''' </summary>
Public Class CaptureTests

    Private Shared Function Log(ByVal name As String, ByVal sample As String) As String
        Dim lines As String() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "cee", sample))
        Return ";FILE " & name & "   CREATED 05/03/2019" & vbLf & String.Join(vbLf, lines.Skip(1)) & vbLf
    End Function

    ''' <summary>Opens Step 1 with the text received and presses Stop.</summary>
    Private Shared Function CaptureAndStop(ByVal received As String, ByVal folder As String) As Global.CydaRel.ceeMain
        Dim frm As Global.CydaRel.ceeMain = Global.CydaRel.My.MyProject.Forms.ceeMain
        frm.Show()
        frm.RadioButtonEvlatec.Checked = True
        frm.btnNext.PerformClick()      ' Download Instructions
        frm.btnNext.PerformClick()      ' Step 1
        frm.txtDirectoryStep1.Text = folder
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim streamFile As String = CStr(GetType(Global.CydaRel.ceeMain).GetField("streamFilePath", flags).GetValue(frm))
        File.WriteAllText(streamFile, received)
        GetType(Global.CydaRel.ceeMain).GetField("isDataStreamed", flags).SetValue(frm, True)
        frm.btnCapture.Text = "Stop"
        frm.btnCapture.PerformClick()
        Return frm
    End Function

    ''' <summary>The stream begins with an empty line before the first log's header.</summary>
    <Fact>
    Public Sub StopSplitsTheStreamIntoItsLogsNamedFromTheirHeaders()
        Dim folder As String = NewFolder()
        Using frm As Global.CydaRel.ceeMain = CaptureAndStop(vbLf & Log("dl1.cee", "LINE0001.cee") & Log("dl2.cee", "HARB0315.cee"), folder)
            Assert.Equal(New String() {"dl1.cee", "dl2.cee"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            Assert.Equal(Log("dl1.cee", "LINE0001.cee").Replace(vbLf, Environment.NewLine), File.ReadAllText(Path.Combine(folder, "dl1.cee")))
            Assert.Equal(Log("dl2.cee", "HARB0315.cee").Replace(vbLf, Environment.NewLine), File.ReadAllText(Path.Combine(folder, "dl2.cee")))
            Assert.Contains("Download complete.", frm.txtReceive.Text)
            Assert.Equal("Capture", frm.btnCapture.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ANameThatWouldLeaveTheDownloadFolderIsRefused()
        Dim parent As String = NewFolder()
        Dim folder As String = Path.Combine(parent, "download")
        Directory.CreateDirectory(folder)
        Using frm As Global.CydaRel.ceeMain = CaptureAndStop(Log("..\evil.cee", "LINE0001.cee") & Log("dl2.cee", "HARB0315.cee"), folder)
            Assert.False(File.Exists(Path.Combine(parent, "evil.cee")))
            Assert.Equal(New String() {"dl2.cee"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).ToArray())
            Assert.Contains("Invalid file name ..\evil.cee", frm.txtReceive.Text)
        End Using
    End Sub

End Class
