/*
 * These tests drive toMiraZoFormat on the SYD01_20231105_101530 sample. Convert copies the sample
 * unless given a folder, runs createMiraZoFile with the envelope and RTK switches, then
 * makeGeneralSummary. The tests then read back the .RAW text lines, the .bin envelope records and
 * the Summary_*.txt file. The envelope switch decides whether a .bin is written and named in the
 * summary; the RTK switch adds TID and KTC lines. Times are seconds of day: the sample's 101530 is
 * 10×3600 + 15×60 + 30 = 36930. The RAW lines print 36930.000, and the .bin stores the time times
 * 1000, as 36932050 for EC2's 36932.050. Two tests change the copied sample before converting, and
 * one converts twice into the same folder to reach the overwrite prompt.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Xunit;

namespace ralroNor.Tests
{
    /// <summary>
    /// MIRAZO / SYTAVEL ECHO mode, outputs "HYPACK" and "HYPACK RTK": toMiraZoFormat as
    /// ceeMain.processSelectedData and ceeMain.showFileDetails call it.
    /// </summary>
    public class MiraZoFormatTests
    {
        /// <summary>
        /// Survey.CopySample copies both this .csc and the folder of .csa files with the same base
        /// name.
        /// </summary>
        const string Sample = "SYD01_20231105_101530.csc";

        /// <summary>
        /// dir is null for a fresh copy; passing a folder lets a test alter the sample or leave a
        /// previous output first. The "1.5" argument reappears in the KTC line checked below, and
        /// calibrationReady is never read back.
        /// </summary>
        static string Convert(bool envelope, bool isRTK, string dir = null)
        {
            dir = dir ?? Survey.CopySample(Sample);
            toMiraZoFormat miraZo = Survey.MiraZo();
            int calibrationReady = 0;
            miraZo.createMiraZoFile(Sample, dir, dir, ref calibrationReady, envelope, "1.5", isRTK);
            miraZo.makeGeneralSummary(dir);
            return dir;
        }

        /// <summary>Each record of the .bin: channel, time and samples.</summary>
        static List<Tuple<byte, uint, ushort[]>> Records(string dir)
        {
            byte[] bin = File.ReadAllBytes(Path.Combine(dir, "SYD01_20231105_101530.bin"));
            var records = new List<Tuple<byte, uint, ushort[]>>();
            // Each record is a 35-byte header followed by two bytes per sample, and i advances by
            // exactly that length to reach the next header.
            for (int i = 0; i < bin.Length; )
            {
                // The sample count is the 16-bit value at header offset 17; like the time and the
                // samples, it is read in the machine's byte order.
                var samples = new ushort[BitConverter.ToUInt16(bin, i + 17)];
                for (int s = 0; s < samples.Length; s++)
                    samples[s] = BitConverter.ToUInt16(bin, i + 35 + 2 * s);
                // Offset 5 holds the channel byte and offset 6 the 32-bit time.
                records.Add(Tuple.Create(bin[i + 5], BitConverter.ToUInt32(bin, i + 6), samples));
                i += 35 + 2 * samples.Length;
            }
            return records;
        }

        static string[] Lines(string dir, string prefix)
        {
            // Prefixes match line starts only, so "TID 0" selects channel 0's tide lines and "POS"
            // every position line.
            return Survey.Read(dir, "SYD01_20231105_101530.RAW").Where(l => l.StartsWith(prefix)).ToArray();
        }

        static string Summary(string dir)
        {
            // Single requires exactly one summary file in the folder and throws on none or
            // several.
            return File.ReadAllText(Directory.GetFiles(dir, "Summary_*.txt").Single());
        }

        [Fact]
        public void HypackWritesPositionsAndQualityWithoutTheChecksum()
        {
            string dir = Convert(false, false);
            Assert.Equal("POS 0 36930.000 334782.606 6252153.589", Lines(dir, "POS")[0]);
            Assert.Equal(5, Lines(dir, "POS").Length);
            Assert.Equal("RAW 0 36930.000 4 -335148 1511284 23.339 1530.00000", Lines(dir, "RAW")[0]);
            Assert.Equal("QUA 0 36930.000 7 9.3 0.7 14 4 0.011 0.009 0.020", Lines(dir, "QUA")[0]);
            Assert.Equal("EC2 1 36932.050 12.44 0", Lines(dir, "EC2")[2]);
            // Without isRTK no KTC line appears, and without the envelope switch no .bin exists
            // and the summary does not name one.
            Assert.Empty(Lines(dir, "KTC"));
            Assert.False(File.Exists(Path.Combine(dir, "SYD01_20231105_101530.bin")));
            Assert.DoesNotContain(".bin", Summary(dir));
        }

        [Fact]
        public void HypackRtkAddsTideAndKinematicLinesFromTheGpsHeight()
        {
            string dir = Convert(false, true);
            // The tide 0.266 reappears negated, as -0.266, in the last KTC field. 23.339 is the
            // same value as in the first RAW line.
            Assert.Equal("TID 0 36930.000 0.266", Lines(dir, "TID 0")[0]);
            Assert.Equal("KTC 0 36930.000 7 23.339 23.339 22.105 0 1.5 0 -0.266", Lines(dir, "KTC")[0]);
            // There is one KTC line per POS line, five each.
            Assert.Equal(5, Lines(dir, "KTC").Length);
        }

        [Fact]
        public void EnvelopeHoldsARecordForEveryPingAndBlanksKeepTheirChannel()
        {
            string dir = Convert(true, false);
            // Each record is reduced to channel, time, sample count and largest sample, which is
            // enough to tell a blank from real data.
            var records = Records(dir).Select(r => Tuple.Create(r.Item1, r.Item2, (ushort)r.Item3.Length, r.Item3.Max())).ToList();
            Assert.Equal(10, records.Count);
            // Channels alternate 0 and 1, and each pair shares a time, one pair per second from
            // 36930050.
            Assert.Equal(new byte[] { 0, 1, 0, 1, 0, 1, 0, 1, 0, 1 }, records.Select(r => r.Item1));
            Assert.Equal(new uint[] { 36930050, 36930050, 36931050, 36931050, 36932050, 36932050, 36933050, 36933050, 36934050, 36934050 },
                         records.Select(r => r.Item2));
            // Record 3 is channel 1's blank at 36931050: 1600 samples, all 0, still carrying
            // channel 1.
            Assert.Equal(Tuple.Create((byte)1, 36931050u, (ushort)1600, (ushort)0), records[3]);
            // A filled record for comparison: channel 1, 100 samples, largest 299.
            Assert.Equal(Tuple.Create((byte)1, 36930050u, (ushort)100, (ushort)299), records[1]);
            Assert.Contains(dir + "\\SYD01_20231105_101530.bin created", Summary(dir));
        }

        /// <summary>
        /// Software 2.1 drops the first 11 samples of a record, so its last 11 slots stay empty,
        /// even after a longer record: the first one is given 200 samples, its own twice.
        /// </summary>
        [Fact]
        public void OldSoftwareLeavesTheShiftedOutSlotsEmpty()
        {
            string dir = Survey.CopySample(Sample);
            string csc = Path.Combine(dir, Sample);
            // Rewriting the version text makes the sample report software 2.1.
            File.WriteAllText(csc, File.ReadAllText(csc).Replace("VER 3.1.5", "VER 2.1.13"));
            string csa = Path.Combine(dir, "SYD01_20231105_101530", "1.csa");
            byte[] data = File.ReadAllBytes(csa);
            // This keeps bytes 0–53, writes 0 and 200 in place of bytes 54 and 55, copies bytes
            // 56–256, then appends every byte from 57 on. Bytes 57–256 therefore appear twice, and
            // the file grows by 200 bytes.
            File.WriteAllBytes(csa, data.Take(54).Concat(new byte[] { 0, 200 }).Concat(data.Skip(56).Take(201)).Concat(data.Skip(57)).ToArray());
            // Only records of 100 samples are checked.
            var shifted = Records(Convert(true, false, dir)).Where(r => r.Item3.Length == 100).ToList();
            Assert.Equal(7, shifted.Count);
            // 100 − 11 = 89, so slots 89 to 99 of each checked record must be 0: the eleven left
            // empty by the shift.
            Assert.All(shifted, r => Assert.All(r.Item3.Skip(89), s => Assert.Equal(0, s)));
        }

        [Fact]
        public void AnExistingRawFileIsKeptWhenTheUserDeclines()
        {
            // The first conversion creates the .RAW file that the second call finds.
            string dir = Convert(false, false);
            string before = File.ReadAllText(Path.Combine(dir, "SYD01_20231105_101530.RAW"));
            toMiraZoFormat miraZo = Survey.MiraZo();
            int calibrationReady = 0;
            string summary = null;
            // Answering clicks the prompt's last button, which here declines, and returns the one
            // prompt text it saw.
            Assert.Equal(new[] { "File Name exists, do you want to overwrite" },
                Survey.Answering(() => summary = miraZo.createMiraZoFile(Sample, dir, dir, ref calibrationReady, false, "1.5", false)));
            // The summary string returned by createMiraZoFile ends with the not-overwritten note,
            // and the file text is unchanged.
            Assert.EndsWith("SYD01_20231105_101530.RAW not overwritten\r\n", summary);
            Assert.Equal(before, File.ReadAllText(Path.Combine(dir, "SYD01_20231105_101530.RAW")));
        }

        [Fact]
        public void HeaderDetailsFillStepThreesForm()
        {
            string dir = Survey.CopySample(Sample);
            // Each ref argument is seeded unlike its expected result (latIsNorth true, lonIsEast
            // false), so a passing test shows the method wrote every one.
            string accvel = "", draftA = "", draftB = "", echosounders = "", fileDate = "";
            bool hasHeave = false, hasRTK = false, hasTide = false, lonIsEast = false, latIsNorth = true;
            int lonDegrees = 0, lonMinutes = 0, latDegrees = 0, latMinutes = 0;
            double lonSeconds = 0, latSeconds = 0;
            // The call runs on a fresh toMiraZoFormat, with no setTransformationVariables call,
            // and takes the full .csc path.
            new toMiraZoFormat().processHeaderOnlyForFillingForms(dir + "\\" + Sample, ref accvel, ref draftA, ref draftB, ref echosounders, ref fileDate,
                ref hasHeave, ref hasRTK, ref hasTide, ref lonDegrees, ref lonIsEast, ref lonMinutes, ref lonSeconds,
                ref latDegrees, ref latIsNorth, ref latMinutes, ref latSeconds);
            Assert.Equal(new[] { "1500", "0.45", "0.45", "(HF + LF)", "05/11/2023" }, new[] { accvel, draftA, draftB, echosounders, fileDate });
            Assert.Equal(new[] { true, true, true }, new[] { hasHeave, hasRTK, hasTide });
            // Seconds are rounded to three decimals, so floating residue cannot fail the
            // comparison.
            Assert.Equal(Tuple.Create(33, 51, 28.8, false), Tuple.Create(latDegrees, latMinutes, Math.Round(latSeconds, 3), latIsNorth));
            Assert.Equal(Tuple.Create(151, 12, 50.4, true), Tuple.Create(lonDegrees, lonMinutes, Math.Round(lonSeconds, 3), lonIsEast));
        }
    }
}
