''' <summary>
''' Analyse, which FileUtils.createOutputFile runs on every EVLATEC Pro log before any output.
''' </summary>
Public Class AnalyseTests

    <Fact>
    Public Sub AnEventLineOfOneLetterIsReportedAndItsGroupDropped()
        Dim lines As New ArrayList(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "cee", "LINE0001.cee")))
        lines.Insert(14, "E")
        Dim fd As CeeStructures.FileDetails
        fd.echosounders = "(HF + LF)"
        Dim analysis As New Analyse(lines, fd, "LINE0001.cee")
        ' performAnalysis must show no message box; the bad line is reported only through
        ' FileErrorList.
        Assert.Empty(Answering(AddressOf analysis.performAnalysis))
        Assert.Equal(New String() {"Incorrect user event line format. (Line : 15)"}, analysis.FileErrorList.Cast(Of String)().ToArray())
        Assert.DoesNotContain("E", analysis.FileList.Cast(Of String)())
        ' All five POS lines of the sample remain, so dropping the event's group removes no fix.
        Assert.Equal(5, analysis.FileList.Cast(Of String)().Count(Function(l) l.StartsWith("POS")))
    End Sub

End Class
