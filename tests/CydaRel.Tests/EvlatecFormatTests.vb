''' <summary>
''' EVLATEC Pro mode, output "Evlatec": FileUtils.createOutputFile with Globals.summary set.
''' </summary>
Public Class EvlatecFormatTests

    ''' <summary>
    ''' Returns the matching lines in file order, so an index such as fixes(0) is the first line of
    ''' that kind.
    ''' </summary>
    Private Shared Function Lines(ByVal all As String(), ByVal prefix As String) As String()
        Return Array.FindAll(all, Function(l) l.StartsWith(prefix))
    End Function

    ''' <summary>
    ''' Splits on runs of spaces and converts the field at a zero-based index with CDbl, which
    ''' follows the current culture.
    ''' </summary>
    Private Shared Function Field(ByVal line As String, ByVal index As Integer) As Double
        Return CDbl(line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)(index))
    End Function

    <Fact>
    Public Sub NoFilterWritesHeaderFixesDepthsAndMarksAndTheSummaryListsTheFile()
        ' The sample holds five fixes, forty-four depths and a mark, and the last line written is
        ' a FIX.
        Dim dir As String = Convert("LINE0001.cee", "Evlatec", "NO Filter")
        Dim cpr As String() = ReadLines(dir, "LINE0001.CPR")
        Assert.StartsWith(";PROCESSED FILE :  LINE0001.CPR CREATED: 05 Mar 2019", cpr(0))
        Dim fixes As String() = Lines(cpr, "FIX")
        Assert.Equal(5, fixes.Length)
        Assert.Contains("01:20:00.00     1   502967.366 E  6961495.198 N LAT  27 28 12.3456 S LON 153  1 48.1234 E", fixes(0))
        Assert.Equal(44, Lines(cpr, "DPT").Length)
        Assert.Equal("MARK     1 <<<<<", Lines(cpr, "MARK")(0))
        Assert.StartsWith("FIX", cpr(cpr.Length - 1))
        Assert.Contains(dir & "\LINE0001.CPR", SummaryText(dir))
    End Sub

    <Fact>
    Public Sub PosLinesKeepOnlyFixesAndWholeMinutePositionsCarryTheRoundedSeconds()
        Dim cpo As String() = ReadLines(Convert("LINE0005.cee", "Evlatec", "POS Lines"), "LINE0005.CPO")
        Assert.Equal(5, Lines(cpo, "FIX").Length)
        Assert.Empty(Lines(cpo, "DPT"))
        Assert.Empty(Lines(cpo, "MARK"))
        ' The first two fixes lie on whole minutes, so their seconds must print as 0.0000 with the
        ' minute intact in both latitude and longitude.
        Assert.Contains("LAT  27 28  0.0000 S LON 153  2  0.0000 E", Lines(cpo, "FIX")(0))
        Assert.Contains("LAT  27 29  0.0000 S LON 153  1  0.0000 E", Lines(cpo, "FIX")(1))
    End Sub

    <Fact>
    Public Sub LfOnlyWritesTheLowFrequencyDepthOnFixLines()
        Dim fixes As String() = Lines(ReadLines(Convert("LINE0001.cee", "Evlatec", "LF Only"), "LINE0001.CLF"), "FIX")
        ' With LF Only, the DPT field on a FIX line holds 0.00 in the first depth slot and the
        ' low-frequency value in the second.
        Assert.Contains("DPT   0.00  12.85 ", fixes(0))
    End Sub

    <Fact>
    Public Sub InterpolationWritesTheCpiWithDepthsSpacedEvenlyUpToTheNextFix()
        ' True turns interpolation on; the .rai intermediate must not remain, and the summary must
        ' not list it.
        Dim dir As String = Convert("LINE0001.cee", "Evlatec", "NO Filter", True)
        Assert.Empty(Directory.GetFiles(dir, "*.rai"))
        Dim cpi As String() = ReadLines(dir, "LINE0001.CPI")
        Assert.StartsWith(";PROCESSED FILE :  LINE0001.CPI", cpi(0))
        ' Block 2 holds a MARK between its depths; every step, the last to fix 3 too, is equal.
        Dim fix2 As Integer = Array.FindIndex(cpi, Function(l) l.StartsWith("FIX") AndAlso Field(l, 7) = 2)
        ' Field 7 of a FIX line is its fix number and field 8 its easting, while on a DPT line the
        ' easting is field 4.
        Dim fix3 As Integer = Array.FindIndex(cpi, Function(l) l.StartsWith("FIX") AndAlso Field(l, 7) = 3)
        Dim eastings As New List(Of Double)
        eastings.Add(Field(cpi(fix2), 8))
        ' Only DPT lines add an easting, so the MARK between the depths is skipped and the two fix
        ' eastings bracket the list.
        For i As Integer = fix2 + 1 To fix3 - 1
            If cpi(i).StartsWith("DPT") Then eastings.Add(Field(cpi(i), 4))
        Next
        eastings.Add(Field(cpi(fix3), 8))
        ' Thirteen values are two fixes and eleven depths, which gives twelve steps.
        Assert.Equal(13, eastings.Count)
        ' The mean step is the whole easting span divided by twelve; each step, including the one
        ' from the last depth to fix 3, must lie within 0.002 of it.
        Dim stepSize As Double = (eastings(12) - eastings(0)) / 12
        For i As Integer = 1 To 12
            Assert.InRange(eastings(i) - eastings(i - 1), stepSize - 0.002, stepSize + 0.002)
        Next
        Dim text As String = SummaryText(dir)
        Assert.Contains(dir & "\LINE0001.CPI", text)
        Assert.DoesNotContain(".rai", text)
    End Sub

    <Fact>
    Public Sub ManualEventIsPlacedAmongTheDepthsAndATideLineDoesNotMoveIt()
        Dim plain As String() = ReadLines(Convert("LINE0001.cee", "Evlatec", "Manual Events"), "LINE0001.CME")
        Dim withTide As String() = ReadLines(Convert("LINE0003.cee", "Evlatec", "Manual Events"), "LINE0003.CME")
        Dim evt As String = "01:20:03 5 Mar 2019   502971.612  6961499.438  12.12 12.67"
        ' Skip(9) passes the header lines and blank lines are dropped, so only the MARK and the
        ' event record are compared.
        Assert.Equal(New String() {"MARK     1 <<<<<", evt}, plain.Skip(9).Where(Function(l) l <> "").ToArray())
        ' The log with a tide line must give the very same event record, with the same time,
        ' position and depths.
        Assert.Equal(New String() {"MARK     1 <<<<<", evt}, withTide.Skip(9).Where(Function(l) l <> "").ToArray())
    End Sub

    <Fact>
    Public Sub ManualEventKeepsItsMarkWithFractionalTimesAndFixNumbersFrom10000()
        Dim cme As String() = ReadLines(Convert("LINE0002.cee", "Evlatec", "Manual Events"), "LINE0002.CME")
        ' The event keeps its fractional time 01:20:03.5 rather than a whole second.
        Assert.Equal(New String() {"MARK     1 <<<<<", "01:20:03.5 5 Mar 2019   502971.612  6961499.438  12.12 12.67"},
                     cme.Skip(9).Where(Function(l) l <> "").ToArray())
        Dim dir As String = Convert("LINE0002.cee", "Evlatec", "NO Filter")
        ' In the NO Filter output of the same log, fix numbers run from 10000, here at time
        ' 01:20:04.50.
        Assert.Contains("01:20:04.50 10000 ", String.Join(vbLf, ReadLines(dir, "LINE0002.CPR")))
    End Sub

End Class
