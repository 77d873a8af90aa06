/*
 * Most tests copy a sample .csc into a fresh folder and convert it through Convert. Convert picks
 * the averaging path or the per-row path by filter name, then writes the summary, and the test
 * reads back the CSV files left beside the sample. Rows strips a file's leading header block, so
 * indexes count data rows only. AssertSummaryNamesExistingFiles checks one output three ways: the
 * log summary string, the summary file's text and the file on disk. Expected values come from the
 * copied samples, so a changed sample changes the figures here.
 */
using System.IO;
using System.Linq;
using Xunit;

namespace ralroNor.Tests
{
    /// <summary>
    /// MIRAZO / SYTAVEL ECHO mode, output "MIRAZO": toCPR_Format as ceeMain.processSelectedData
    /// calls it for each filter, then its summaries.
    /// </summary>
    public class CprFormatTests
    {
        /// <summary>
        /// The sample's base name is the stem of each output checked here, as SV240315_01.csv,
        /// SV240315_01_Event.csv or SV240315_01_Average.csv.
        /// </summary>
        const string Sample = "SV240315_01.csc";

        /// <summary>
        /// Only the exact text "POS Lines" takes the averaging path; any other filter, "NO Filter"
        /// and "Manual Events" included, goes through createCPR_FileWithoutAVG. The sample is read
        /// from and written to the same folder, and calibrationReady starts at 0 and is never read
        /// back.
        /// </summary>
        static toCPR_Format Convert(string dir, string filter, string sample = Sample)
        {
            toCPR_Format cpr = Survey.Cpr();
            int calibrationReady = 0;
            if (filter == "POS Lines")
                cpr.createCPR_FileWithAVG(sample, dir, dir, ref calibrationReady, "0.00", filter);
            else
                cpr.createCPR_FileWithoutAVG(sample, dir, dir, ref calibrationReady, "0.00", filter);
            // The summary is made after the conversion, and tests read cpr.summaryFileName only
            // after this call.
            cpr.makeGeneralSummary(dir);
            return cpr;
        }

        static string[] Rows(string dir, string name)
        {
            // SkipWhile drops the run of ";" header lines at the top and Skip(1) drops the line
            // after them, so index 0 is the first data row; a ";" line further down would be kept.
            return Survey.Read(dir, name).SkipWhile(l => l.StartsWith(";")).Skip(1).ToArray();
        }

        /// <summary>Every file the summary and the file list name exists in the folder.</summary>
        static void AssertSummaryNamesExistingFiles(toCPR_Format cpr, string dir, string expected)
        {
            // makeLogSummary gives the output name with a trailing comma, and the summary file
            // holds the full path joined with a hard-coded backslash, then " created " and CRLF,
            // so this expects Windows separators.
            Assert.Equal(expected + ",", cpr.makeLogSummary(dir));
            Assert.Equal(dir + "\\" + expected + " created \r\n", File.ReadAllText(cpr.summaryFileName));
            Assert.True(File.Exists(Path.Combine(dir, expected)));
        }

        [Fact]
        public void NoFilterWritesOneRowPerTimeAndTheHeaderCarriesTheTransformScale()
        {
            string dir = Survey.CopySample(Sample);
            toCPR_Format cpr = Convert(dir, "NO Filter");
            string[] csv = Survey.Read(dir, "SV240315_01.csv");
            // The header prints Rx, Ry, Rz and scale as 0, matching the zeros Survey.Cpr passes as
            // the last seven transformation arguments.
            Assert.Contains(";PROJ PARAM Rx:           0    Ry :           0    Rz :           0   Scal  :         0", csv);
            string[] rows = Rows(dir, "SV240315_01.csv");
            // There are 31 rows, one per time stamp. The second column counts them from 1, so
            // rows[18] carries 19 and the last row 31.
            Assert.Equal(31, rows.Length);
            Assert.Equal("19:59:58.000,1,517417.431,E,6972711.785,N,27,22,7.407,S,153,10,34.068,E,,,38.456,4,1.234,,,0.8,14,,,,", rows[0]);
            // A time that has only a manual event fills just the label column and leaves every
            // position field empty.
            Assert.Equal("20:00:00.700,19,,,,,,,,,,,,,,,,,,,,,,MAN 0001,,,", rows[18]);
            // Under NO Filter no event file is written.
            Assert.False(File.Exists(Path.Combine(dir, "SV240315_01_Event.csv")));
            AssertSummaryNamesExistingFiles(cpr, dir, "SV240315_01.csv");
        }

        [Fact]
        public void ManualEventsWritesTheRowsAndAnEventFile()
        {
            string dir = Survey.CopySample(Sample);
            toCPR_Format cpr = Convert(dir, "Manual Events");
            // The event filter keeps the main CSV at the same 31 rows as NO Filter and adds the
            // event file.
            Assert.Equal(31, Rows(dir, "SV240315_01.csv").Length);
            Assert.True(File.Exists(Path.Combine(dir, "SV240315_01_Event.csv")));
            AssertSummaryNamesExistingFiles(cpr, dir, "SV240315_01.csv");
        }

        [Fact]
        public void PosLinesWritesTheAveragedPositionAndEveryRawGga()
        {
            string dir = Survey.CopySample(Sample);
            toCPR_Format cpr = Convert(dir, "POS Lines");
            string[] avg = Survey.Read(dir, "SV240315_01_Average.csv");
            Assert.Contains("27,22.12225,S,153,10.56914,E,517419.642,6972713.997,39.698,1.242,38.46,5,0", avg);
            // The raw section starts after the line that is exactly "Raw Position"; blank lines
            // are dropped before the five rows are counted.
            string[] raw = avg.SkipWhile(l => l != "Raw Position").Skip(1).Where(l => l != "").ToArray();
            Assert.Equal(5, raw.Length);
            // Compare the GpsTests sentence $GPGGA,095958.00,2722.12345,S,15310.56780,E,... with
            // this row. The prefix becomes POSGGA, 2722.12345 splits into 27 and 22.12345, and
            // 15310.56780 into 153 and 10.56780. The row ends at 1.0, dropping the last field with
            // its checksum.
            Assert.Equal("POSGGA,095958.00,27,22.12345,S,153,10.56780,E,4,14,0.8,1.234,M,38.456,M,1.0", raw[0]);
            // The averaging path writes no plain .csv, so the summary names only the _Average
            // file.
            Assert.False(File.Exists(Path.Combine(dir, "SV240315_01.csv")));
            AssertSummaryNamesExistingFiles(cpr, dir, "SV240315_01_Average.csv");
        }

        /// <summary>
        /// HCP lines hold heave, roll, pitch; the last row comes from one whose heave and roll run
        /// together, row 4 from one with seven fields.
        /// </summary>
        [Fact]
        public void TheLastRecordOfTheFileIsWritten()
        {
            string dir = Survey.CopySample(Sample);
            Convert(dir, "NO Filter");
            // The last row, numbered 31, shows the input's final record reaches the CSV; its last
            // three columns hold the HCP values.
            Assert.Equal("20:00:02.600,31,,,,,,,,,,,,,,,,,,,,,,,0010U,0040,-0015", Rows(dir, "SV240315_01.csv").Last());
            // rows[3] is the fourth data row, numbered 4 in its second column.
            Assert.Equal("19:59:58.100,4,,,,,,,,,,,,,,,,,,,,,,,0012U,0056,0034", Rows(dir, "SV240315_01.csv")[3]);
        }

        [Fact]
        public void TheEventFileHoldsOnlyTheManualEventWithItsPosition()
        {
            string dir = Survey.CopySample(Sample);
            Convert(dir, "Manual Events");
            // Array equality means the event file has exactly one data row: the label, its time,
            // then the position as grid values and as degrees, minutes and seconds.
            Assert.Equal(new[] { "MAN 0001,20:00:00.000,517419.642,E,6972713.997,N,27,22,7.335,S,153,10,34.1484,E,38.456,4,1.238,12.24,12.52,0.8,14" },
                         Rows(dir, "SV240315_01_Event.csv"));
        }

        /// <summary>A new row object has no time yet, so its first update writes no row.</summary>
        [Fact]
        public void TheFirstUpdateOfARowWritesNothing()
        {
            // The writer targets a memory stream, so any text an update emits can be measured.
            var stream = new MemoryStream();
            var writer = new StreamWriter(stream);
            new cprDataFields().updateLon("19:59:58.000", "6972711.785", writer);
            new cprDataFieldsEvents().updateLon("19:59:58.000", "6972711.785", writer);
            // StreamWriter buffers, so without Flush the length would be 0 even after a write and
            // the assertion would prove nothing.
            writer.Flush();
            Assert.Equal(0, stream.Length);
        }

        [Fact]
        public void TheAveragedObservationTimeCountsMinutesAcrossAnHour()
        {
            // HOUR0001 is passed as Convert's third argument, so the outputs take its name.
            string dir = Survey.CopySample("HOUR0001.csc");
            Convert(dir, "POS Lines", "HOUR0001.csc");
            string result = Survey.Read(dir, "HOUR0001_Average.csv").First(l => l.StartsWith("27,22"));
            // Only the last two fields of the averaged line are checked; for SV240315_01 the same
            // two fields are 5 and 0.
            Assert.EndsWith(",3,2", result);
        }
    }
}
