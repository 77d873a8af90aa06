''' <summary>
''' EVLATEC Pro mode, outputs "HYPACK" and "HYPACK RTK". HypackRTKFormat reads the UTC offset and
''' the height filter from the running main form, so each test makes it as the program does.
''' </summary>
Public Class HypackFormatTests

    ''' <summary>
    ''' Returns the form so that a Using block disposes it after each test; the offset is read when
    ''' a conversion runs, so changing it mid-test affects the next Convert.
    ''' </summary>
    Private Shared Function MainForm(ByVal utcOffset As Decimal) As Global.CydaRel.ceeMain
        Dim frm As Global.CydaRel.ceeMain = Global.CydaRel.My.MyProject.Forms.ceeMain
        frm.Show()
        frm.udUtcOffset.Value = utcOffset
        Return frm
    End Function

    Private Shared Function Lines(ByVal all As String(), ByVal prefix As String) As String()
        Return Array.FindAll(all, Function(l) l.StartsWith(prefix))
    End Function

    ''' <summary>
    ''' Splits on single spaces with empty entries removed, so column numbers ignore the padding.
    ''' </summary>
    Private Shared Function Fields(ByVal line As String) As String()
        Return line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub HypackWritesRawFileAndLogWithFixesDepthsAndEvents()
        Using MainForm(0)
            Dim dir As String = Convert("HARB0315.cee", "HYPACK", "NO Filter")
            ' Output names join the log's base name, the date as ddMMMyy and a two-digit sequence;
            ' the LOG file's first line names the RAW file.
            Dim raw As String() = ReadLines(dir, "HARB0315_15MAR07_01.RAW")
            Assert.Equal("HARB0315_15MAR07_01.RAW", ReadLines(dir, "HARB0315_15MAR07.LOG")(0))
            ' With offset 0 the TND line ends in 0; at offset 10 it ends in -600.
            Assert.Contains("TND 08:15:58.00 03/15/07 0", raw)
            Assert.Contains("DEV 0 228 ""Evlatec PRO GPS""", raw)
            Assert.Equal(5, Lines(raw, "POS").Length)
            Assert.Equal(16, Lines(raw, "EC2").Length)
            Assert.Equal("FIX 99 29760.00 1", Lines(raw, "FIX")(0))
            ' Field 7 is the time as hhmmss with decimals: 81558.00000 is 08:15:58 without its
            ' leading zero, matching the TND time.
            Assert.Equal(New String() {"RAW", "0", "29758.000", "4", "-272820.57600", "1530139.09450", "41.97000", "81558.00000"}, Fields(Lines(raw, "RAW")(0)))
            ' Plain HYPACK writes no tide file.
            Assert.Empty(Directory.GetFiles(dir, "*.TDX"))
            Assert.Contains(dir & "\HARB0315_15MAR07_01.RAW", SummaryText(dir))
        End Using
    End Sub

    <Fact>
    Public Sub HypackRtkAlsoWritesTheTideFileOneEntryAMinute()
        Using MainForm(0)
            Dim dir As String = Convert("HARB0315.cee", "HYPACK RTK", "NO Filter")
            Assert.Contains("DEV 0 484 ""Evlatec PRO RTK GPS""", ReadLines(dir, "HARB0315_15MAR07_01.RAW"))
            Dim tdx As String() = ReadLines(dir, "HARB0315_15MAR07.TDX")
            ' After the NewTDXStyle header comes one entry for each minute, 08:15 and 08:16, both
            ' holding -2.35.
            Assert.Equal(New String() {"NewTDXStyle", "08:15  -2.35 03/15/07", "08:16  -2.35 03/15/07"}, tdx)
            Assert.Contains(dir & "\HARB0315_15MAR07.TDX", SummaryText(dir))
        End Using
    End Sub

    ''' <summary>UTC times below 0 wrap into the previous day, and from 24:00:00 on into the next.</summary>
    <Fact>
    Public Sub LocalTimesWrapIntoThePreviousOrNextUtcDay()
        Using frm As Global.CydaRel.ceeMain = MainForm(10)
            Dim raw As String() = ReadLines(Convert("HARB0315.cee", "HYPACK", "NO Filter"), "HARB0315_15MAR07_01.RAW")
            ' Offset 10: local 08:15:58 minus ten hours is 22:15:58 on the previous UTC day,
            ' giving 221558.00000.
            Assert.Equal(New String() {"221558.00000", "221559.00000", "221600.00000", "221601.00000"},
                         Lines(raw, "RAW").Select(Function(l) Fields(l)(7)).ToArray())
            Assert.Contains("TND 08:15:58.00 03/15/07 -600", raw)

            ' Offset -10 adds ten hours; the two RAW times land at 23:59:59 and then, from
            ' 24:00:00 on, wrap to 00000.00000.
            frm.udUtcOffset.Value = -10
            raw = ReadLines(Convert("AFTN0315.cee", "HYPACK", "NO Filter"), "AFTN0315_15MAR07_01.RAW")
            Assert.Equal(New String() {"235959.00000", "00000.00000"}, Lines(raw, "RAW").Select(Function(l) Fields(l)(7)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RawTimeAndPositionTextKeepTheirDigits()
        Using MainForm(0)
            Dim raw As String() = Lines(ReadLines(Convert("MINU0315.cee", "HYPACK", "NO Filter"), "MINU0315_15MAR07_01.RAW"), "RAW")
            ' 3660.000 seconds is 01:01:00, which field 7 writes as 10100.00000, with every digit
            ' kept.
            Assert.Equal(New String() {"RAW", "0", "3660.000", "4", "-270050.00000", "1530025.00000", "41.97000", "10100.00000"}, Fields(raw(0)))
            ' The next record keeps its half second: 10101.50000.
            Assert.Equal("10101.50000", Fields(raw(1))(7))
        End Using
    End Sub

    <Fact>
    Public Sub ADateChangeOrNewlineStartsAFileHoldingOnlyItsOwnDepthsAndStartTime()
        Using MainForm(0)
            Dim dir As String = Convert("MIDN0315.cee", "HYPACK", "NO Filter")
            ' Crossing midnight starts a file named for 16MAR07, whose TND time is 00:00:00.
            Dim second As String() = ReadLines(dir, "MIDN0315_16MAR07_01.RAW")
            Assert.Contains("TND 00:00:00.00 03/16/07 0", second)
            ' Its POS time restarts at 0.000 and its EC2 times step by 0.250 from there, so no
            ' depth from the previous day is carried in.
            Assert.Equal("POS 0     0.000    502293.239  6961498.161", Lines(second, "POS")(0))
            Assert.Equal(New String() {"0.000", "0.250", "0.500", "0.750", "1.000", "1.250", "1.500", "1.750"},
                         Lines(second, "EC2").Select(Function(l) Fields(l)(2)).ToArray())
            ' The first day's LOG still begins with that day's RAW file.
            Assert.Equal("MIDN0315_15MAR07_01.RAW", ReadLines(dir, "MIDN0315_15MAR07.LOG")(0))

            dir = Convert("NEWL0315.cee", "HYPACK", "NO Filter")
            ' A newline in the log starts sequence 02 within the same day.
            Dim afterNewline As String() = ReadLines(dir, "NEWL0315_15MAR07_02.RAW")
            Assert.Contains("TND 08:16:00.00 03/15/07 0", afterNewline)
            ' Its first EC2 time is 29760.000 seconds, which is 08:16:00 and matches its TND, and
            ' it holds eight depths.
            Assert.Equal("29760.000", Fields(Lines(afterNewline, "EC2")(0))(2))
            Assert.Equal(8, Lines(afterNewline, "EC2").Length)
            ' The day's LOG lists both RAW files in sequence order.
            Assert.Equal(New String() {"NEWL0315_15MAR07_01.RAW", "NEWL0315_15MAR07_02.RAW"}, ReadLines(dir, "NEWL0315_15MAR07.LOG"))
        End Using
    End Sub

End Class
