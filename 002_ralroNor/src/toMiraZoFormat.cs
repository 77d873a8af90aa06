/*
 * Converts recorded ASCII survey logs, one per call, into .RAW text files. createMiraZoFile opens
 * the input; processHeader reads the header up to EOH and writes a fixed header built from the
 * stored transformation parameters; processContents then rewrites each data line (echo soundings,
 * TID, HCP and NMEA MSG lines) as output records. Echo timestamps also go to a
 * convertEnvelopToHypacFormat instance, which may produce a .bin file. Messages gather in
 * summaryString and produced names in the comma-separated fileNames, both kept across calls, so
 * makeGeneralSummary and makeLogSummary report on every file converted before them.
 * setTransformationVariables must run before a conversion, because the header and the GGA parser
 * both read its fields; processHeaderOnlyForFillingForms only reads a header and the first GGA
 * sentence into caller variables.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace ralroNor
{
    /// <summary>
    /// One instance can convert several files in a row: summaryString, fileNames and the
    /// transformation fields persist between calls, while lineNumber, the echo counters and cHypack
    /// are reset or replaced for each file.
    /// </summary>
    public class toMiraZoFormat
    {
        /// <summary>
        /// createMiraZoFile presets errorID to ERROR_ID_NO_EOF before reading the header and to
        /// ERROR_ID_CONTENT_ERROR before the body. processHeader clears it only on reaching EOH;
        /// processContents ends with NONE or CRITICAL.
        /// </summary>
        private const int ERROR_ID_NONE = 0;
        private const int ERROR_ID_NO_EOF = 1;
        private const int ERROR_ID_CONTENT_ERROR = 2;
        private const int ERROR_ID_CRITICAL = 3;
        /// <summary>
        /// Values returned by getNmeaStringID; NMEA_ERROR (0) means none of the tested sentence
        /// names was found and the MSG line is dropped.
        /// </summary>
        private const int NMEA_ERROR = 0;
        private const int NMEA_GGA = 1;
        private const int NMEA_ZDA = 2; //Time and Date
        private const int NMEA_RMC = 3; //Recommended minimum specific GPS/Transit data
        private const int NMEA_GST = 4; //Positioning system GPS Pseudorange noise statistics
        private const int NMEA_GSV = 5; //GPS Satellites view
        private const int NMEA_VTG = 6; //Ground Speed
        private const int NMEA_HDT = 7; // Heading Dual
        private const int NMEA_GRS = 8; //GPS Range
        private const int NMEA_GSA = 9; // GPS Satellites
        /// <summary>
        /// Running log returned by most public methods; lines are appended with \r\n, and nothing
        /// shown clears it, so it covers every file converted by this instance.
        /// </summary>
        private string summaryString;
        /// <summary>
        /// Comma-separated output names (".bin" and lowercase ".raw"); makeLogSummary splits this
        /// list on commas.
        /// </summary>
        private string fileNames;
        /// <summary>
        /// Reset for each file in createMiraZoFile and incremented by both processHeader and
        /// processContents, so the numbers in messages count lines read from the start of the
        /// input, header included.
        /// </summary>
        private int lineNumber;
        public string summaryFileName;
        /// <summary>
        /// Filled from the TME header line; processHeader then reorders dateHeader in place while
        /// writing the TND line.
        /// </summary>
        public string dateHeader;
        public string timeHeader;
        public string utcOffset;
        /// <summary>
        /// Parsed from the caller's text in createMiraZoFile; written negated into the OFF 0 header
        /// line and subtracted from the mean sea level height in RTK TID and KTC records.
        /// </summary>
        private double antHgt;
        /// <summary>
        /// Replaced for each file after the header is read, since its constructor takes TSVersion
        /// from the VER line; processContents feeds it echo timestamps and createMiraZoFile closes
        /// it.
        /// </summary>
        convertEnvelopToHypacFormat cHypack;
        /// <summary>
        /// Set from the VER header line; stays null when the header has no VER line.
        /// </summary>
        private string TSVersion;
        private bool generateEnvelop;

        //ECH
        int esCnt;
        /// <summary>
        /// esCnt is the number of DEV 1 and DEV 2 header lines. processContents writes each ECH
        /// line alone as EC1 when it is 1, and pairs channels into EC2 lines otherwise.
        /// </summary>
        int esCntHF;
        int esCntLF;

        /// <summary>
        /// Ellipsoid, projection and datum shift parameters: processHeader writes them into the
        /// ELL, PRO and DTM lines, and processContents hands the same values to the GGA parser.
        /// </summary>
        private double dA;
        private double dOneOnF;
        private double dLon0;
        private double dLat0;
        private double dCMScale;
        private double dFalseN;
        private double dFalseE;
        private double dX;
        private double dY;
        private double dZ;
        private double rX;
        private double rY;
        private double rZ;
        private double scaleFactor;

        /// <summary>
        /// Only stores the values; call it before createMiraZoFile, or the header is written from
        /// zeros and labelled ELL USER.
        /// </summary>
        public void setTransformationVariables( double _dA,
            double _dOneOnF,
            double _dLon0,
            double _dLat0,
            double _dCMScale,
            double _dFalseN ,
            double _dFalseE ,
            double _dX ,
            double _dY,
            double _dZ ,
            double _rX ,
            double _rY ,
            double _rZ ,
            double _scaleFactor) 
        { 
        dA = _dA;
        dOneOnF = _dOneOnF;
        dLon0 = _dLon0;
        dLat0 = _dLat0;
        dCMScale = _dCMScale;
        dFalseN = _dFalseN;
        dFalseE = _dFalseE;
        dX = _dX;
        dY = _dY;
        dZ = _dZ;
        rX = _rX;
        rY = _rY;
        rZ = _rZ;
        scaleFactor = _scaleFactor;
        }

        /// <summary>
        /// Empty strings rather than null let the == "" tests on fileNames in createMiraZoFile work
        /// on the first file.
        /// </summary>
        public toMiraZoFormat()
        {
            fileNames = "";
            summaryString = "";
            antHgt = 0;

        }

        /// <summary>
        /// Writes the banner and the whole accumulated summaryString to a file in outputDirectory
        /// and returns summaryString whether or not the write succeeded.
        /// </summary>
        public string makeGeneralSummary(string outputDirectory)
        {
            try
            {

                DateTime t = System.DateTime.Now;
                // Month and day are not zero-padded, so month 3 and day 5 give "_3_5.txt"; a
                // second call on the same day targets the same name.
                this.summaryFileName = outputDirectory + "\\Summary_" + t.Year.ToString() + "_" + t.Month.ToString() + "_" + t.Day.ToString() + ".txt";
                // This StreamWriter constructor replaces an existing file, so only the latest
                // summary of the day is kept.
                StreamWriter sFile = new StreamWriter(this.summaryFileName);

                sFile.WriteLine("Example Survey Systems (c) 2023");
                sFile.WriteLine("CYDAREL");
                sFile.WriteLine("---------------------------------------------------------");
                // Write rather than WriteLine, because each summary entry already ends with \r\n.
                sFile.Write(this.summaryString);
                sFile.Close();
            }
            catch (Exception e)
            {
                MessageBox.Show("Error creating general summary file");
                // The failure is recorded in summaryString as well, so the returned text shows it
                // even though no file was written.
                this.summaryString = this.summaryString + "Error creating general summary in makeGeneralSummary() \r\n";
                return this.summaryString;
            }
            return this.summaryString;
        }

        /// <summary>
        /// Opens the summary file in Notepad without waiting; an empty name returns at once and a
        /// failure to start the process is ignored.
        /// </summary>
        public void openSummaryFile()
        {
            if (this.summaryFileName == "") return;

            //no need to worry if done or not done thread
            try
            {
                Process.Start("notepad.exe", this.summaryFileName);
            }
            catch (Exception e) { }
        }

        /// <summary>
        /// Groups the produced .raw names into per-key log files: each name is appended, one per
        /// line, to RAW_&lt;key&gt;.log, where the key is the 8 characters starting 15 before
        /// ".raw".
        /// </summary>
        public string makeLogSummary(string outputDirectory)
        {
            try {
                string fName = "";
                int index;
                StreamWriter outfile;
                // With an empty fileNames the split yields one empty string, which has no ".raw"
                // and writes nothing.
                string[] names = this.fileNames.Split(',');
                foreach (string s in names)
                {
                    // The search is for lowercase ".raw", so the ".bin" entries are skipped; a
                    // name whose ".raw" starts at index 15 or earlier is skipped too, because the
                    // key would start before the name.
                    index = s.IndexOf(".raw");
                    if (index > 15)
                    {
                        // If ".raw" starts at index 20, the key is the 8 characters at indexes 5
                        // to 12.
                        index = index - 15;
                        fName = s.Substring(index, 8);
                        // AppendText adds to an existing log, so calling this twice over the same
                        // fileNames writes each name twice.
                        outfile = File.AppendText(outputDirectory + "\\RAW_" + fName + ".log");
                        outfile.WriteLine(s);
                        outfile.Close();
                    }
                }
            }
            catch(Exception eMakelog) {
                MessageBox.Show("Error creating log file");
                this.summaryString = this.summaryString + "Error creating summary in makeLogSummary() \r\n";
            }
            return this.fileNames;
        }

        /// <summary>
        /// Converts filePath\fileName into outputDirectory\&lt;stem&gt;.RAW, where the stem is the
        /// name before its first dot, and returns summaryString. errorID is left as
        /// ERROR_ID_NO_EOF, ERROR_ID_NONE or ERROR_ID_CRITICAL depending on how far processing got.
        /// </summary>
        public string createMiraZoFile(string fileName, string filePath, string outputDirectory, ref int errorID, bool generateEnvelopeFile, string txtAntHgt, bool isRTK)
        {
            string timeString = "";
            generateEnvelop = generateEnvelopeFile;
            antHgt = Convert.ToDouble(txtAntHgt);

            DirectoryInfo directory = new DirectoryInfo(outputDirectory);
            // Only the first matching name matters; Cancel returns before any file is opened, and
            // OK goes on and lets the StreamWriter below replace it.
            foreach (FileInfo file in directory.GetFiles("*.*"))
            {
                // Looks in outputDirectory for the ".RAW" file that this conversion writes.
                if (file.Name == getOutputFileName(fileName) + ".RAW")
                {
                    if (MessageBox.Show("File Name exists, do you want to overwrite", "File overwrite", MessageBoxButtons.OKCancel) != DialogResult.OK)
                    {
                        this.summaryString = this.summaryString + file.FullName + " not overwritten\r\n";
                        return this.summaryString;

                    }

                    this.summaryString = this.summaryString + file.FullName + " overwritten\r\n";
                    break;
                }

            }

            StreamReader readerA = null;
            StreamWriter writerA = null;
            try
            {
                // The input is read once in sequence: processHeader stops after EOH and
                // processContents carries on from the next line with the same reader.
                readerA = new StreamReader(filePath + "\\" + fileName);

                writerA = new StreamWriter(outputDirectory + "\\" + getOutputFileName(fileName) + ".RAW");

                // Reset here so the line numbers in messages start from the first line of this
                // file.
                lineNumber = 0;
                // Preset so that reaching end of file, hitting the header line limit or throwing
                // in processHeader all leave NO_EOF; only an EOH line clears it.
                errorID = ERROR_ID_NO_EOF;
                processHeader(ref readerA, ref writerA, ref errorID, filePath + "\\" + fileName);

                if (errorID == ERROR_ID_NO_EOF)
                {
                    // The output file is closed with whatever header lines were written and is not
                    // added to fileNames.
                    this.summaryString = this.summaryString + "Cannot find EOF string in " + filePath + "\\" + fileName + "\r\n";
                    readerA.Close();
                    writerA.Close();
                    return this.summaryString;
                }

                errorID = ERROR_ID_CONTENT_ERROR;

                // Created only after the header, because it needs TSVersion from the VER line.
                cHypack = new convertEnvelopToHypacFormat(filePath, getOutputFileName(fileName), outputDirectory, generateEnvelopeFile, this.TSVersion);

                processContents(ref readerA, ref writerA, ref timeString, ref errorID, filePath + "\\" + fileName, isRTK);

                // Closed before binCreated is read, so the .bin is finished before it is named in
                // the summary.
                cHypack.closeFile();

                // Only a .bin that the envelope converter opened is named.
                if (cHypack.binCreated)
                {
                    this.summaryString = this.summaryString + outputDirectory + "\\" + getOutputFileName(fileName) + ".bin created \r\n";
                    if (this.fileNames == "")
                    {
                        this.fileNames = this.fileNames + getOutputFileName(fileName) + ".bin";
                    }
                    else
                    {
                        this.fileNames = this.fileNames + "," + getOutputFileName(fileName) + ".bin";
                    }
                }

                // Whatever the envelope converter recorded is appended after the .bin line.
                this.summaryString = this.summaryString + cHypack.errorRead;

                // A critical error is reported only after a written .bin has been added to
                // fileNames.
                if (errorID == ERROR_ID_CRITICAL)
                {
                    // On a critical error the .RAW file is closed but not listed in fileNames, so
                    // makeLogSummary will not log it.
                    this.summaryString = this.summaryString + "Critical Error occured:" + lineNumber.ToString() + " in file " + filePath + "\\" + fileName + "\r\n";
                    readerA.Close();
                    writerA.Close();
                    return this.summaryString;
                }

                readerA.Close();
                writerA.Close();

                // fileNames gets a lowercase ".raw" even though the file on disk ends in ".RAW";
                // makeLogSummary searches for the lowercase form.
                this.summaryString = this.summaryString + outputDirectory + "\\" + getOutputFileName(fileName) + ".raw created \r\n";
                if (this.fileNames == "")
                {
                    this.fileNames = this.fileNames + getOutputFileName(fileName) + ".raw";
                }
                else
                {
                    this.fileNames = this.fileNames + "," + getOutputFileName(fileName) + ".raw";
                }
            }
            catch (Exception e)
            {
                // Any exception, including one from opening either file, closes whichever streams
                // exist and returns the summary with an error line.
                MessageBox.Show("Error processing file ");
                this.summaryString = this.summaryString + "error processing file " + filePath + "\\" + fileName + "in createMiraZoFile() \r\n";
                if (readerA != null) readerA.Close();
                if (writerA != null) writerA.Close();
                if (cHypack != null) cHypack.closeFile();
                return this.summaryString;
            }
            return this.summaryString;
        }

        /// <summary>
        /// Two passes over the header. First it reads until EOH, counting DEV lines and keeping the
        /// TME and VER values; then it writes a fixed header built from the transformation fields,
        /// those values and the device counts. A failure or the line limit in the first pass
        /// returns before anything is written.
        /// </summary>
        public void processHeader(ref StreamReader reader, ref StreamWriter writer, ref int errorID, string fileName)
        {
            string nextLine;

            int heaveCount = 0;
            int tideCount = 0;
            // The echo counters are reset for each file so one file's device list does not carry
            // into the next.
            esCnt = esCntLF = esCntHF = 0;
            string[] fields;
            
            

            try
            {
                while ((nextLine = reader.ReadLine()) != null)
                {
                    lineNumber++;
                    fields = nextLine.Split(' ');
                    if (fields.Length == 0)
                    {
                        this.summaryString = this.summaryString + "Error in line No: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                    }
                    else
                    {
                        // FTP, INF and OFF lines are accepted and ignored; they still count toward
                        // the 100-line limit below.
                        if (fields[0] == "FTP")
                        {

                        }
                        else if (fields[0] == "INF")
                        {

                        }
                        else if (fields[0] == "DEV")
                        {
                            // A DEV line without a second field throws here, and the catch below
                            // returns with errorID still at NO_EOF. Device 1 counts toward
                            // esCntHF, device 2 toward esCntLF, 4 toward heave and 5 toward tide.
                            if (fields[1] == "1")
                            {
                                esCnt++;
                                esCntHF++;
                            }
                            if (fields[1] == "2")
                            {
                                esCnt++;
                                esCntLF++;
                            }
                            if (fields[1] == "4")
                            {
                                heaveCount++;
                            }
                            if (fields[1] == "5")
                            {
                                tideCount++;
                            }

                        }
                        else if (fields[0] == "OFF")
                        {
                            //has been processed in GUI during base system elevation setup.
                            //leave it for management purpose.
                        }
                        else if (fields[0] == "TME")
                        {
                            // The TME line is split on single spaces: field 1 is the date, 2 the
                            // time and 4 the UTC offset. A time containing "@" loses the 5
                            // characters starting at index 8, so a 13-character value is cut to
                            // its first 8.
                            timeHeader = fields[2];
                            if (timeHeader.Contains("@")) timeHeader = timeHeader.Remove(8, 5);
                            dateHeader = fields[1];
                            utcOffset = fields[4];
                            // TrimEnd strips any trailing run of 'm', 'i' and 'n', so "-300min"
                            // already becomes "-300" on the first call; the later calls change
                            // nothing more.
                            utcOffset = utcOffset.TrimEnd('m', 'i', 'n');
                            utcOffset = utcOffset.TrimEnd('m', 'i', 'n');
                            utcOffset = utcOffset.TrimEnd('m', 'i', 'n');
                            this.summaryString = this.summaryString + "Recorded UTC time offset: " + utcOffset + " minutes\r\n";
                        }
                        else if (fields[0] == "EOH")
                        {
                            // Stopping here leaves the reader on the first data line, where
                            // processContents continues.
                            errorID = ERROR_ID_NONE;
                            break;
                        }
                        else if (fields[0] == "VER")
                        {
                            TSVersion = fields[1];
                            this.summaryString = summaryString + "MIRAZO / SYTAVEL ECHO software version " + TSVersion + "\r\n";
                            this.summaryString = this.summaryString + "ES firmware versions: " + fields[2] + " " + fields[3] + "\r\n";
                        }
                        else
                        {
                            // An unknown tag is logged and skipped; the continue also jumps past
                            // the line-count check below, so such lines do not trigger the limit.
                            this.summaryString = this.summaryString + "Error in line No: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                            continue;
                        }
                        // More than 100 lines without EOH ends the header pass with errorID still
                        // NO_EOF and no header written.
                        if (lineNumber > 100)
                        {
                            MessageBox.Show("Error reading header file");
                            this.summaryString += "Error reading header file in processHeader() \r\n";
                            return;
                        }
                    }
                }

            }
            catch(Exception e) {
                MessageBox.Show("Error processing file ");
                this.summaryString = this.summaryString + "error processing ASCII file in processHeader() in file " + fileName + "\r\n";
                return;
            }

            try{
                // The FTP, VER and INF lines are fixed text and do not depend on the input header.
                writer.WriteLine("FTP NEW 2");
                writer.WriteLine("VER 10.0.6.3");
                writer.WriteLine("INF \"\" \"\" \"MIRAZO\" \"\" 0.000000 0.000000 0.000000");
                string str;

                // Exact double comparison with the WGS-84 defaults in constSettings: both values
                // must match for the WGS-84 label, and either way the actual values follow.
                if (this.dA == constSettings.defWGS84_A && this.dOneOnF == constSettings.defWGS84_OneOnF)
                {
                    str = "ELL WGS-84";
                }
                else
                {
                    str = "ELL USER";
                }
                str = str + " " + this.dA.ToString("0.000") + " " + this.dOneOnF.ToString();
                writer.WriteLine(str);
                str = "PRO TME " + this.dLon0.ToString() + " " + this.dCMScale.ToString() + " 0.000000 0.000000 0.000000 " + this.dFalseE.ToString() + " " + this.dFalseN.ToString();
                writer.WriteLine(str);
                // Shifts are written with 2 decimals; rotations and scale factor with 5.
                writer.WriteLine("DTM " + this.dX.ToString("0.00") + " " + this.dY.ToString("0.00") + " " + this.dZ.ToString("0.00") + " " + this.rX.ToString("0.00000") + " " + this.rY.ToString("0.00000") + " " + this.rZ.ToString("0.00000") + " " + this.scaleFactor.ToString("0.00000"));
                writer.WriteLine("GEO  \"\" 0.000");
                writer.WriteLine("HVU 1.0000000000 1.0000000000");

                // Swaps the first two 2-character groups and keeps the separator at index 2 and
                // everything from index 5, so "12/34/5678" becomes "34/12/5678". A missing TME
                // line leaves dateHeader null, and this throws into the catch below.
                this.dateHeader = this.dateHeader.Substring(3, 2) + this.dateHeader.Substring(2, 1) + this.dateHeader.Substring(0, 2) + this.dateHeader.Substring(5);
                // The recorded offset must be a whole number of minutes and is written with the
                // opposite sign, so "-300" becomes 300 on the TND line.
                int iUtcOffset = Convert.ToInt32(this.utcOffset);
                iUtcOffset = -iUtcOffset;
                writer.WriteLine("TND " + this.timeHeader.ToString() + " " + this.dateHeader.ToString() + " " + iUtcOffset.ToString());
                writer.WriteLine("DEV 0 33253 \"SYTAVEL GPS\"");
                str = "OFF 0 0.000000 0.000000 ";
                // A zero height writes a literal 0.000000; any other value is negated with six
                // decimals, so 1.5 becomes -1.500000.
                if (this.antHgt == 0)
                {
                    str = str + "0.000000";
                }
                else
                {
                    str = str + (-this.antHgt).ToString("F6");
                }
                str = str + " 0.000000 0.000000 0.000000 0.000000";
                writer.WriteLine(str);

                // One echo device gives a SINGLE entry and two give DUAL; any other count writes
                // no echosounder device.
                if (this.esCnt != 0)
                {
                    if (this.esCnt == 1)
                    {
                        writer.WriteLine("DEV 1 32784 \"Echosounder SINGLE\"");
                        writer.WriteLine("OFF 1 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000");
                    }
                    if (this.esCnt == 2)
                    {
                        writer.WriteLine("DEV 1 32784 \"Echosounder DUAL\"");
                        writer.WriteLine("OFF 1 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000");
                    }
                }

                // Heave and tide devices are written only when exactly one such DEV line was seen.
                if (heaveCount == 1)
                {
                    writer.WriteLine("DEV 2 512 \"HEAVE METER\"");
                    writer.WriteLine("OFF 2 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000");
                }

                if (tideCount == 1)
                {
                    writer.WriteLine("DEV 3 256 \"TIDE GUAGE\"");
                    writer.WriteLine("OFF 3 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000");
                }

                writer.WriteLine("EOH");
            }
            catch (Exception e)
            {
                {
                    // Header lines written before the failure stay in the output, and errorID is
                    // not changed here.
                    MessageBox.Show(" error generating ASCII header file");
                    this.summaryString = this.summaryString + "error generating ASCII file in processHeader() in file " + fileName + "\r\n";
                }
            }
        }

        /// <summary>
        /// Reads the body line by line up to end of file. Each line first has its third field
        /// converted from milliseconds to seconds, then is dispatched on its first token to ECH,
        /// TID, HCP or MSG handling; lines with any other tag are dropped. Errors in one record are
        /// logged and skipped; only an exception outside those handlers ends the file with
        /// ERROR_ID_CRITICAL.
        /// </summary>
        private void processContents(ref StreamReader reader, ref StreamWriter writer, ref string writeTidString, ref int errorID, string fileName, bool isRTK)
        {
            string nextLine = "";
            string[] fields;
            string[] timeFields;
            string echo1ASCII;
            string echo2ASCII;
            string[] fieldsTemp;
            string nmeaDataA;
            string time;
            int nmeaMessageID;
            string line;
            bool readNextLine = true;
            try
            {
                //NMEA PArser Object
                ggaPARSE ggap = new ggaPARSE();
                // The parser receives the same parameters that were written to the ELL, PRO and
                // DTM header lines.
                ggap.setTransformationVariables(dA, dOneOnF, dLon0, dLat0, dCMScale, dFalseN, dFalseE, dX, dY, dZ, rX, rY, rZ, scaleFactor);
                nextLine = "";
                echo1ASCII = "";
                echo2ASCII = "";
                time = "";
                readNextLine = true;
                while (true)
                {
                    // readNextLine is false when the ECH pairing read one line ahead and found no
                    // partner; that line, still in nextLine, is processed on this pass instead of
                    // being read again.
                    if (readNextLine) //This is to handle the case of second echosounder values
                    {
                        nextLine = reader.ReadLine();
                        lineNumber++;
                    }
                    readNextLine = true;  //Standard new line reading
                    if (nextLine == null) { //EndofFile
                        break;
                    }
                    // A line whose time field cannot be converted comes back empty and is only
                    // logged as an empty line, so it is lost from the output.
                    nextLine = addDecimalToTime(nextLine, fileName);
                    if (nextLine == "")
                    {
                        this.summaryString = this.summaryString + "Empty line detected: " + lineNumber.ToString() + " in file " + fileName + "\r\n";

                    }
                    else
                    {
                        // Each pair of spaces becomes one, so a run of three or four spaces still
                        // leaves two, which yields an empty field in the split below.
                        nextLine = Regex.Replace(nextLine, "  ", " ");
                        fields = nextLine.Split(' ');
                        // ECH lines hold channel, time in seconds and depth; a depth of "dNO" is
                        // written as 0. echo1ASCII and echo2ASCII keep the last depth seen per
                        // channel across lines.
                        if (fields[0] == "ECH")
                        {

                            try
                            {
                                time = fields[2];
                                if (fields[3] == "dNO") fields[3] = "0";
                                if (fields[1] == "1") echo1ASCII = fields[3];
                                if (fields[1] == "2") echo2ASCII = fields[3];
                                line = fields[2];
                                timeFields = line.Split('.');
                                // A time without exactly one dot is logged and no echo record is
                                // written for the line.
                                if (timeFields.Length != 2)
                                {
                                    this.summaryString = this.summaryString + "Error Time detected: " + lineNumber.ToString() + " in file " + fileName + " \r\n";

                                }
                                else
                                {
                                    if (timeFields[1].Length == 2)
                                    {
                                        fields[2] = fields[2] + "0";
                                    }
                                    // Single sounder: each ECH line becomes its own EC1 record and
                                    // is fed to the envelope converter at once.
                                    if (esCnt == 1) {

                                        readNextLine = true;
                                        writer.WriteLine("EC1 1 " + time + " " + fields[3]);
                                        // The converter takes whole milliseconds, so "12.345"
                                        // becomes 12345.
                                        this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), Convert.ToInt32(fields[1]));
                                        continue;
                                    }
                                    fieldsTemp = new string[256];
                                    // Dual sounder: the next line is read ahead to find the other
                                    // channel's sample with the same time.
                                    nextLine = reader.ReadLine();
                                    lineNumber++;
                                    // At end of file the current sample is written with 0 for the
                                    // other channel, both channels are fed to the converter, and
                                    // the loop ends.
                                    if (nextLine == null)
                                    {
                                        // The last sample of the file is written alone.
                                        if (fields[1] == "1") writer.WriteLine("EC2 1 " + time + " " + echo1ASCII + " 0");
                                        else writer.WriteLine("EC2 1 " + time + " 0 " + echo2ASCII);
                                        this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 1);
                                        this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 2);
                                        break;  
                                    }
                                    
                                    line = nextLine;
                                   
                                    line=addDecimalToTime(line, fileName);

                                    fieldsTemp = line.Split(' ');
                                    // A following line that is not ECH or has a different time
                                    // string means there is no partner: the current sample is
                                    // written with 0 for the other channel, and readNextLine =
                                    // false makes the next pass handle the line read ahead.
                                    if (!line.Contains("ECH") || time != fieldsTemp[2])
                                    {
                                        readNextLine = false;

                                        if (fields[1] == "1") writer.WriteLine("EC2 1 " + time + " " + echo1ASCII + " 0");
                                        else writer.WriteLine("EC2 1 " + time + " 0 " + echo2ASCII);

                                        this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 1);
                                        this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 2);

                                        continue;
                                    }

                                    if (fieldsTemp[3] == "dNO") fieldsTemp[3] = "0";

                                    time = fieldsTemp[2];
                                    if (fieldsTemp[1] == "1") echo1ASCII = fieldsTemp[3];
                                    if (fieldsTemp[1] == "2") echo2ASCII = fieldsTemp[3];

                                    // With a partner, one EC2 record carries both depths; "ECH 1
                                    // 12.345 5.2" followed by "ECH 2 12.345 7.8" gives "EC2 1
                                    // 12.345 5.2 7.8".
                                    writer.WriteLine("EC2 1 " + time + " " + echo1ASCII + " " + echo2ASCII);

                                    this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 1);
                                    this.cHypack.processEnvelopStateMachine((long)Math.Round(Convert.ToDouble(time) * 1000.0), 2);

                                }
                                // The continue skips the TID, HCP and MSG tests, which could not
                                // match an ECH line anyway.
                                continue;//Needed here to continue processing lines as LOOP contains an extra do-while loop
                            }
                            catch (Exception e1)
                            {
                                this.summaryString = this.summaryString + "error processing ECH entry in processContents() in file " + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                                continue;
                            }
                        }
                        if (fields[0] == "TID")
                        {
                            try
                            {
                                // Only fields 1, 2 and 5 are kept; a TID line with fewer than 6
                                // fields is dropped without a message.
                                if (fields.Length >= 6)
                                    writer.WriteLine("TID " + fields[1] + " " + fields[2] + " " + fields[5]);
                            }
                            catch (Exception e)
                            {
                                this.summaryString = this.summaryString + "error processing TID entry in processContents() in file " + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                                continue;
                            }
                        }
                        // Accepts two shapes. With 7 fields it splits as is. With 6 fields and a
                        // field 4 longer than 5 characters, a space is inserted before the first
                        // '-' found from two characters past the first space after the first ':',
                        // splitting two run-together values. Any other shape leaves fieldsTemp
                        // full of nulls, which throws below and is logged.
                        if (fields[0] == "HCP")
                        {
                            try
                            {
                                fieldsTemp = new string[8];
                                if ((fields.Length == 6) && (fields[4].Length > 5))
                                {
                                    // A line without ':' makes IndexOf return -1 and the next
                                    // IndexOf throw; a missing '-' makes Substring throw; both
                                    // land in the catch below.
                                    int i = nextLine.IndexOf(':');
                                    i = nextLine.IndexOf(' ', i) + 2;
                                    i = nextLine.IndexOf('-', i);
                                    String line2 = (nextLine.Substring(0, i) + " " + nextLine.Substring(i, nextLine.Length - i));
                                    fieldsTemp = line2.Split(' ');
                                }
                                else if (fields.Length == 7)
                                {
                                    fieldsTemp = nextLine.Split(' ');
                                }


                                float theta;
                                float phi;
                                float psi;
                                // Field 4 loses its last character before parsing, and all three
                                // values are divided by 100, so "12345" becomes 1234 and then
                                // 12.34.
                                string subs = fieldsTemp[4].Substring(0, fieldsTemp[4].Length - 1);
                                theta = Convert.ToSingle(subs) / 100f;
                                phi = Convert.ToSingle(fieldsTemp[5]) / 100f;
                                psi = Convert.ToSingle(fieldsTemp[6]) / 100f;

                                // Written as device 2, the number the header gives the heave
                                // meter, with the time from the original line and two decimals per
                                // value.
                                writer.WriteLine("HCP 2 " + fields[2] + " " + theta.ToString("0.00") + " " + phi.ToString("0.00") + " " + psi.ToString("0.00"));
                            }
                            catch (Exception e)
                            {
                                this.summaryString = this.summaryString + "error processing HCP entry in processContents() in file " + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                                continue;
                            }
                        }

                        if (fields[0] == "MSG")
                        {
                            try
                            {
                                int j = -1;
                                // The NMEA sentence is the first token from index 3 on that starts
                                // with '$'. An empty token makes fields[i][0] throw, which is
                                // logged; a line with no such token is dropped silently.
                                for (int i = 3; i < fields.Length; i++)
                                {
                                    if (fields[i][0] == '$')
                                    {
                                        j = i;
                                        break;
                                    }
                                }

                                if (j == -1) continue;
                                nmeaDataA = fields[j];
                                nmeaMessageID = getNmeaStringID(nmeaDataA);
                                // An NMEA_ERROR result means the sentence type is not one of
                                // those tested, and the line is dropped without a summary entry.
                                if (nmeaMessageID == NMEA_ERROR) continue;
                                switch (nmeaMessageID)
                                {
                                    case NMEA_GGA:
                                        // A GGA that fails to parse is logged and produces no
                                        // output at all, not even the original line.
                                        ggap.ggaPARSEe(nmeaDataA);
                                        if (ggap.error == 1)
                                        {
                                            this.summaryString = this.summaryString + "Error in GGA message: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                                            continue;
                                        }

                                        writer.WriteLine(nextLine);

                                        // Each good GGA yields the original line, then POS with
                                        // UTM easting and northing rounded to 3 decimals, then QUA
                                        // and RAW records with the same fields 1 and 2.
                                        writer.WriteLine("POS " + fields[1] + " " + fields[2] + " " + Math.Round(ggap.utmEasting, 3).ToString() + " " + Math.Round(ggap.utmNorthing, 3).ToString());

                                        // QUA code 4 is used until a GST sentence has been parsed
                                        // and code 7 with its three standard deviations
                                        // afterwards, so only a GST that comes before a GGA
                                        // affects it. The second value is 10 minus HDOP, so an
                                        // HDOP of 0.8 gives 9.2.
                                        if (!ggap.gstValid)
                                        {
                                            writer.WriteLine("QUA " + fields[1] + " " + fields[2] + " 4 " + Math.Round((10.0 - ggap.hdop), 3).ToString() + " " + ggap.hdop.ToString() + " " + ggap.no_of_sat.ToString() + " " + ggap.quality.ToString());
                                        }
                                        else
                                        {
                                            writer.WriteLine("QUA " + fields[1] + " " + fields[2] + " 7 " + Math.Round((10.0 - ggap.hdop), 3).ToString() + " " + ggap.hdop.ToString() + " " + ggap.no_of_sat.ToString() + " " + ggap.quality.ToString() + " " + ggap.gstStdDevLat + " " + ggap.gstStdDevLon + " " + ggap.gstStdDevAlt);
                                        }

                                        // Latitude and longitude from the parser are scaled by
                                        // 100, and the height written is mean sea level plus geoid
                                        // separation.
                                        writer.WriteLine("RAW " + fields[1] + " " + fields[2] + " 4 " + (100.0 * ggap.latitudeRaw).ToString() + " " + (100.0 * ggap.longitudeRaw).ToString() + " " + (ggap.meanSeaLevel + ggap.geoidSeparation).ToString() + " " + ggap.gpsTime.ToString("0.00000"));

                                        if (isRTK)
                                        {
                                            // For RTK files the TID value is the negated mean sea
                                            // level height less the antenna height, rounded to 3
                                            // decimals: 12.5 and 1.5 give -11.
                                            writer.WriteLine("TID " + fields[1] + " " + fields[2] + " " + (-1.0 * Math.Round((ggap.meanSeaLevel - antHgt), 3)).ToString());
                                            writer.WriteLine("KTC " + fields[1] + " " + fields[2] + " 7 " + (ggap.meanSeaLevel + ggap.geoidSeparation).ToString() + " " + (ggap.meanSeaLevel + ggap.geoidSeparation).ToString() + " " + ggap.geoidSeparation.ToString() + " 0 " + antHgt.ToString() + " 0 " + Math.Round(ggap.meanSeaLevel - antHgt, 3).ToString());

                                            
                                        }

                                        break;
                                    case NMEA_ZDA:
                                        writer.WriteLine(nextLine);
                                        break;
                                    case NMEA_RMC:
                                        writer.WriteLine(nextLine);
                                        break;
                                    case NMEA_GST:
                                        writer.WriteLine(nextLine);
                                        // The line is written first and then parsed, so its
                                        // statistics apply to the GGA sentences that follow.
                                        ggap.gstPARSEe(nmeaDataA);
                                        break;
                                    case NMEA_GSV:
                                        writer.WriteLine(nextLine);
                                        break;
                                    case NMEA_HDT:
                                        writer.WriteLine(nextLine);
                                        break;

                                    case NMEA_VTG:
                                        writer.WriteLine(nextLine);
                                        break;
                                    case NMEA_GRS:
                                        writer.WriteLine(nextLine);
                                        break;
                                    case NMEA_GSA:
                                        writer.WriteLine(nextLine);
                                        break;
                                    default:
                                        writer.WriteLine(nextLine);
                                        break;

                                }
                            }
                            catch (Exception e)
                            {
                                // A MSG error is logged and the loop moves on to the next line.
                                this.summaryString = this.summaryString + "error processing MSG entry in processContents() in file " + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Reaching this catch stops the file with ERROR_ID_CRITICAL; output already
                // written stays in the file.
                MessageBox.Show("Error processing file " + fileName);
                this.summaryString = this.summaryString + "error processing file in processContents in file " + fileName + " line: " + lineNumber.ToString() + "\r\n";
                errorID = ERROR_ID_CRITICAL;
                return;
            }
            // Reached only after end of file, so NONE means the whole body was read.
            errorID = ERROR_ID_NONE;
        }

        /// <summary>
        /// Treats the third space-separated field as milliseconds and rewrites it as seconds with
        /// three decimals, e.g. "ECH 1 12345 5.2" becomes "ECH 1 12.345 5.2". The fields are joined
        /// again with single spaces and trimmed. A line with fewer than three fields or a
        /// non-numeric third field, an empty line included, returns "" after logging.
        /// </summary>
        private string addDecimalToTime(string line,string fileName)
        {
            string[] fields;
            double val;
            try
            {

                fields = line.Split(' ');
                val = Convert.ToDouble(fields[2]);
                val = val / 1000.0f;
                fields[2] = val.ToString("0.000");
                line = "";
                foreach (string field in fields)
                {
                    line = line + field + " ";
                }
                line = line.Trim(' ');
                return line;
            }
            catch (Exception e)
            {
                this.summaryString = this.summaryString + "error generating time format in processContents()  in file " + fileName + "in line no " + lineNumber.ToString() + "\r\n";
                line = "";
                return line;
            }
        }

        /// <summary>
        /// The tests run in this order, and the first sentence type found anywhere in the string
        /// wins.
        /// </summary>
        private int getNmeaStringID(string nmeaString)
        {
            if (nmeaString.Contains("GGA")) return NMEA_GGA;
            if (nmeaString.Contains("ZDA")) return NMEA_ZDA;
            if (nmeaString.Contains("RMC")) return NMEA_RMC;
            if (nmeaString.Contains("GST")) return NMEA_GST;
            if (nmeaString.Contains("GSV")) return NMEA_GSV;
            if (nmeaString.Contains("VTG")) return NMEA_VTG;
            if (nmeaString.Contains("HDT")) return NMEA_HDT;
            if (nmeaString.Contains("GSA")) return NMEA_GSA;
            if (nmeaString.Contains("GRS")) return NMEA_GRS;
            return NMEA_ERROR;
        }

        private string getOutputFileName(string fileName)
        {
            /**
             * this separates the given filename by using '.' as the delimiter
             * and returns the part before the first '.'
             * */
            string[] temp = fileName.Split('.');
            // Everything after the first dot is dropped, so "line01.v2.txt" and "line01.txt" both
            // give "line01"; a name without a dot is returned whole.
            return temp[0];
        }

        /// <summary>
        /// Fills form values from a file without converting it. The header pass sets drafts,
        /// velocity, device flags, date and echosounder label up to EOH; the second pass reads at
        /// most 100 more lines for the first GGA sentence and splits its position into degrees,
        /// minutes and seconds. Values for anything not found keep what the caller passed in,
        /// except fileDate, which starts empty.
        /// </summary>
        public void processHeaderOnlyForFillingForms(String fileNameTemp, ref string accvel,ref string draftA, ref string draftB, ref string echosounder, ref string fileDate, ref bool hasHeave, ref bool hasRTK, ref bool hasTide,
       ref int lon_degrees, ref Boolean lon_isEast, ref int lon_minutes, ref double lon_seconds, ref int lat_degrees, ref Boolean lat_isNorth, ref int lat_minutes, ref double lat_seconds)
        {
            // These counters are shared with processHeader, so they are reset before being counted
            // again here.
            this.esCntHF = 0;
            this.esCntLF = 0;
            fileDate = "";
            string nextLine;

            string[] fields;
            int lineCount = 0;
            // Opened before the try, so a file that cannot be opened throws to the caller instead
            // of showing the message box.
            StreamReader reader = new StreamReader(fileNameTemp);
            try
            {
                while ((nextLine = reader.ReadLine()) != null)
                {
                    lineCount++;
                    fields = nextLine.Split(' ');
                    if (fields.Length == 0) continue;
                    if (fields[0] == "DEV")
                    {
                        if (fields[1] == "1")
                        {
                            fields = nextLine.Split(' ');
                            if (fields.Length < 3)
                            {
                                // A DEV 1 or DEV 2 line with fewer than three fields ends the
                                // whole read; the finally block still closes the reader.
                                return;
                            }
                            // The draft is the third field of the DEV line.
                            draftA = fields[2];
                            this.esCntHF++;

                            // The velocity is the fifth field; a shorter DEV line keeps the one
                            // read before.
                            if (fields.Length > 4) accvel = fields[4];
                        }
                        if (fields[1] == "2")
                        {
                            fields = nextLine.Split(' ');
                            if (fields.Length < 3)
                            {
                                return;
                            }
                            draftB = fields[2];
                            this.esCntLF++;
                            if (fields.Length > 4) accvel = fields[4]; 
                        }
                        if (fields[1] == "4")
                        {

                            // Heave, tide and RTK flags are only ever set to true here, so the
                            // caller's initial values must be false to detect their absence.
                            hasHeave = true;
                        }
                        if (fields[1] == "5")
                        {
                            hasTide = true;
                        }

                        // Any DEV line naming an external or OMNI receiver marks the file as RTK.
                        if (nextLine.Contains("EXTERNAL") || nextLine.Contains("OMNI"))
                        {
                            hasRTK = true;
                        }

                    }
                    if (fields[0] == "TME")
                    {
                        // When '@' appears, 5 characters starting at index 23 of the whole line
                        // are removed before splitting, and the date is then taken from field 1.
                        if (nextLine.Contains("@")) nextLine = nextLine.Remove(23, 5);
                        fields = nextLine.Split(' ');
                        fileDate = fields[1];
                    }
                    if (fields[0] == "EOH")
                    {
                        // The labels test counts of exactly one, so two DEV 1 lines and no DEV 2
                        // line lead to DISABLED. Every branch ends the header pass at EOH.
                        if ((this.esCntLF == 1) && (this.esCntHF == 1))
                        {
                            echosounder = "(HF + LF)";
                            break;
                        }
                        if (this.esCntLF == 1)
                        {
                            echosounder = "(LF Only)";
                            draftA = "N/A";
                            break;
                        }
                        if (this.esCntHF == 1)
                        {
                            echosounder = "(HF Only)";
                            draftB = "N/A";
                            break;
                        }
                        {
                            echosounder = "DISABLED";
                            draftA = "N/A";
                            draftB = "N/A";
                            break;
                        }
                    }
                    // More than 100 header lines without EOH shows a message and returns without
                    // looking for a position.
                    if (lineCount > 100)
                    {
                        MessageBox.Show("Error reading header file");
                        return;
                    }
                }
                // The position pass starts on the line after EOH; if the file ended inside the
                // header, it reads nothing.
                lineCount = 0;
                while ((nextLine = reader.ReadLine()) != null)
                {
                    lineCount++;
                    if (lineCount > 100)
                    {
                        break;
                    }

                    if (nextLine.Contains("GGA"))
                    {
                        // The whole line is split on commas, so a standard GGA sentence gives 15
                        // fields with latitude in 2, N/S in 3, longitude in 4 and E/W in 5. Any
                        // other count stops the search without setting a position.
                        fields = nextLine.Split(',');
                        if (fields.Length != 15)
                        {
                            break;
                        }
                        //Lat and Long
                        //Latitude N
                        if (Convert.ToChar(fields[3]) == 'N')
                        {
                            lat_isNorth = true;
                        }
                        else
                        {
                            lat_isNorth = false;
                        }
                        // Latitude is ddmm.mmm: the integer part gives degrees and minutes, and
                        // the fraction of a minute times 60 gives seconds, so "4807.038" gives 48,
                        // 7 and 2.28.
                        double degrees = (int)Convert.ToDouble(fields[2]);
                        lat_degrees = (int)degrees / 100;
                        lat_minutes = (int)degrees % 100;
                        // A value without '.' makes Substring(-1) throw, and the catch leaves the
                        // degree and minute values already set.
                        fields[2] = fields[2].Substring(fields[2].IndexOf('.'));
                        lat_seconds = Convert.ToDouble(fields[2]) * 60.0;
                        //Longitude
                        //Longitude W
                        if (Convert.ToChar(fields[5]) == 'W')
                        {
                            lon_isEast = false;
                        }
                        else
                        {
                            lon_isEast = true;
                        }
                        double degrees2 = (int)Convert.ToDouble(fields[4]);
                        lon_degrees = (int)degrees2 / 100;
                        lon_minutes = (int)degrees2 % 100;
                        fields[4] = fields[4].Substring(fields[4].IndexOf('.'));
                        lon_seconds = Convert.ToDouble(fields[4]) * 60.0;
                        

                        break;
                    }
                }
            }
            catch (Exception e)
            {
                // Only a message is shown; ref values assigned before the exception keep their new
                // values.
                MessageBox.Show("Error processing file ");

            }
            finally
            {
                // Runs on every path, early returns included, so the reader is always closed once
                // the try is entered.
                reader.Close();
            }
        }

    }

}
