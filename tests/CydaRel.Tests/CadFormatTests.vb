''' <summary>
''' CADFormat's .cdc output and the HYPACK interpolation (Interpolate, ".rai") that it runs.
''' </summary>
Public Class CadFormatTests

    ''' <summary>Converts a log already in the folder; returns the message boxes shown.</summary>
    Private Shared Function Cad(ByVal dir As String, ByVal sample As String) As List(Of String)
        ' Header details are read from the copied log first, because CADFormat takes them in its
        ' constructor along with the grid and spheroid.
        Dim header As New FileUtils(sample, dir)
        header.extractHeaderDetails()
        Dim os As CeeStructures.OutputSettings
        os.filter = "NO Filter"
        ' A new ProcessSummary in the shared Globals field keeps this run's summary apart from any
        ' earlier test's.
        Globals.summary = New ProcessSummary()
        Dim format As New CADFormat(dir & "\" & sample, sample, dir, header.headerDetails, DefaultGrid(), DefaultSpheroid(), os)
        ' Answering clicks away each message box so process cannot block the test; the list is
        ' empty when the conversion showed nothing.
        Return Answering(AddressOf format.process)
    End Function

    <Fact>
    Public Sub CdcHoldsTheDeviceAndEachFixOnTheGrid()
        Dim dir As String = CopySample("LINE0001.cee", NewFolder())
        Assert.Empty(Cad(dir, "LINE0001.cee"))
        Dim cdc As String() = ReadLines(dir, "LINE0001.cdc")
        Assert.Contains("DEV 0 220 ""Evlatec Pro""", cdc)
        Dim fix As String = cdc.First(Function(l) l.StartsWith("POS"))
        ' Splitting on spaces and tabs together compares the fields whatever padding is written
        ' between them.
        Assert.Equal(New String() {"POS", "0", "4800.00", "502967.37", "6961495.20"}, fix.Split(New Char() {" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub AMalformedDepthStopsTheFileInsteadOfWritingZero()
        Dim dir As String = NewFolder()
        Dim lines As String() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "cee", "LINE0001.cee"))
        ' Index 13 is the fourteenth line; its second depth "x" is not a number.
        lines(13) = "DPT 12.29 x"
        File.WriteAllLines(Path.Combine(dir, "BADD0001.cee"), lines)
        Assert.Equal(New String() {"Error processing data.", "     while processing BADD0001.cee"}, Cad(dir, "BADD0001.cee").ToArray())
        ' No .cdc is left behind, so a depth that fails to parse yields no partial file rather
        ' than a zero.
        Assert.False(File.Exists(Path.Combine(dir, "BADD0001.cdc")))
    End Sub

    ''' <summary>A depth before the first position is copied as read.</summary>
    <Fact>
    Public Sub HypackInterpolationKeepsADepthBeforeTheFirstFix()
        Dim dir As String = NewFolder()
        ' The EC2 line at 4799.50 comes before the first POS at 4800.00, so there is no earlier
        ' fix to interpolate from.
        File.WriteAllLines(Path.Combine(dir, "001.raw"), New String() {"FTP NEW 2", "EC2 0  4799.50 12.40 12.90",
            "POS 0  4800.00 502967.37 6961495.20", "EC2 0  4800.50 12.30 12.85", "POS 0  4801.00 502969.37 6961497.20"})
        Dim fd As CeeStructures.FileDetails
        fd.echosounders = "(HF + LF)"
        Globals.summary = New ProcessSummary()
        Dim interpolation As New Interpolate(dir & "\001.raw", "Hypack", fd)
        Assert.Empty(Answering(AddressOf interpolation.process))
        Dim rai As String() = ReadLines(dir, "001.rai")
        ' rai(0) is the FTP line, so rai(1) is the early depth, which must come out unchanged.
        Assert.Equal("EC2 0  4799.50 12.40 12.90", rai(1))
        ' The depth at 4800.50 lies halfway between the fixes at 4800.00 and 4801.00, so its
        ' easting 502968.37 and northing 6961496.20 are the midpoints of 502967.37 to 502969.37
        ' and 6961495.20 to 6961497.20, appended after the depths.
        Assert.Equal(New String() {"EC2", "0", "4800.50", "12.30", "12.85", "0.00", "502968.37", "6961496.20"}, rai(3).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

End Class
