/*
 * Converts a space-separated survey log into comma-separated output files: a header that ends in
 * an EOH line, then time-stamped ECH, FIX, HCP and MSG records. A create method first checks for
 * an existing output file and opens the reader and writers. It then calls processHeader, which
 * copies setup and projection values into comment lines, and one of two content passes, which
 * parse embedded NMEA sentences with ggaPARSE and either write rows per time stamp or sum GGA
 * fixes into an averageData. Results and errors build up in summaryString and fileNames across
 * calls, and makeGeneralSummary writes that text out. setTransformationVariables must run before a
 * create method, since the header and each ggaPARSE read those values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;


namespace ralroNor
{
    public class toCPR_Format
    {
        /// <summary>
        /// Result codes passed back through the callers' ref errorID: the create methods set NO_EOF
        /// before the header pass, processHeader changes it to NONE only on reaching EOH, and a
        /// content pass sets CRITICAL when its outer catch runs.
        /// </summary>
        const int ERROR_ID_NONE             = 0;
        const int ERROR_ID_NO_EOF           = 1;
        const int ERROR_ID_CONTENT_ERROR    = 2;
        const int ERROR_ID_CRITICAL         =3;
    
        /// <summary>
        /// Identifiers returned by getNmeaStringID; NMEA_ERROR (0) marks a sentence that matched
        /// none of the seven types, and both content passes skip it.
        /// </summary>
        const int NMEA_ERROR    = 0;
        const int NMEA_GGA      = 1;
        const int NMEA_ZDA      = 2;
        const int NMEA_RMC      = 3;
        const int NMEA_GST      = 4;
        const int NMEA_GSV      = 5;
        const int NMEA_VTG      = 6;
        const int NMEA_HDT      = 7;
   
        /// <summary>
        /// Text log appended to by the create, header and content methods; only the constructor
        /// empties it, so one instance collects the results of every file it processes until
        /// makeGeneralSummary writes it out.
        /// </summary>
        string summaryString;
        /// <summary>
        /// Comma-terminated list of created output names, e.g. "run1.csv,run2_Average.csv,", grown
        /// only when a create method reaches its success path.
        /// </summary>
        string fileNames;
        /// <summary>
        /// Counts lines read by the content passes; it is set to 0 before each header pass but not
        /// advanced by it, so reported line numbers count from the first line after EOH.
        /// </summary>
        ulong lineNumber;
        /// <summary>
        /// Set by makeGeneralSummary to the path it tried to write; openSummaryFile opens whatever
        /// path it holds.
        /// </summary>
        public string summaryFileName;

        /// <summary>
        /// GNSS antenna height in metres, parsed from the create methods' text argument; written
        /// into the header and subtracted from the GGA mean-sea-level height in row output.
        /// </summary>
        double antHgt;

        /// <summary>
        /// Draft and velocity text read from DEV and INF header lines by processHeader, which
        /// empties them at its start so values from a previous file do not carry over.
        /// </summary>
        string localDraftA;
        string localDraftB;
        string localVelo;
        string localOffsetA;
        string localOffsetB;

        /// <summary>
        /// Number of DEV header lines mentioning HF and LF; the setup line written at EOH chooses
        /// its layout only from counts of exactly one.
        /// </summary>
        int esCntHF;
        int esCntLF;

        /// <summary>
        /// Ellipsoid, projection and datum-shift parameters stored by setTransformationVariables;
        /// each is 0 until that call, and the header writer and both content passes pass them on
        /// unchanged.
        /// </summary>
        double dA;
        double dOneOnF;
        double dLon0;
        double dLat0;
        double dCMScale;
        double dFalseN;
        double dFalseE;
        double dX;
        double dY;
        double dZ;
        double rX;
        double rY;
        double rZ ;
        double  scaleFactor;

        /// <summary>
        /// Stores all fourteen values without checking them; they take effect on the next create
        /// call, because each content pass copies them into a fresh ggaPARSE and processHeader
        /// prints them.
        /// </summary>
        public void setTransformationVariables(double _dA,
    double _dOneOnF,
    double _dLon0,
    double _dLat0,
    double _dCMScale,
    double _dFalseN,
    double _dFalseE,
    double _dX,
    double _dY,
    double _dZ,
    double _rX,
    double _rY,
    double _rZ ,
    double  _scaleFactor)
        {
            dA      = _dA;        dOneOnF             = _dOneOnF;
            dLon0   = _dLon0;     dLat0               = _dLat0;
            dCMScale= _dCMScale;  dFalseN             = _dFalseN;
            dFalseE = _dFalseE;   dX                  = _dX;
            dY      = _dY;        dZ                  = _dZ;
            rX      = _rX;        rY                  = _rY;  
            rZ      = _rZ;        scaleFactor         = _scaleFactor;
        }

        /// <summary>
        /// summaryFileName is not set here, so it stays null until makeGeneralSummary runs.
        /// </summary>
        public toCPR_Format()
        {
            fileNames = "";
            summaryString = "";
            antHgt = 0;
        }

        /// <summary>
        /// Writes the whole accumulated summaryString to
        /// Summary_&lt;year&gt;_&lt;month&gt;_&lt;day&gt;.txt in outputDirectory and returns the
        /// same text; if writing fails, an error note is appended and that longer text is returned.
        /// </summary>
        public string makeGeneralSummary(string outputDirectory)
        {
            try
            {
                // Month and day are not zero padded, and a second call on the same day replaces
                // the earlier file because the StreamWriter constructor overwrites an existing
                // file.
                DateTime dt = DateTime.Now;
                summaryFileName = outputDirectory + "\\Summary_" +
                                    dt.Year.ToString() + "_" +
                                    dt.Month.ToString() + "_" +
                                    dt.Day.ToString() + ".txt";

                StreamWriter summaryFileWriter = new StreamWriter(summaryFileName);
                summaryFileWriter.Write(summaryString);
                summaryFileWriter.Close();
            }
            catch (Exception ex)
            {
                // summaryFileName was already set before the write failed, so openSummaryFile will
                // still try that path.
                MessageBox.Show("Error creating general summary file");
                summaryString += "Error creating general summary in makeGeneralSummary() \r\n";
                return summaryString;
            }
            return summaryString;
        }

        public void openSummaryFile()
        {
            if (summaryFileName == "")
            {
                return;
            }

            try
            {
                // Opens the summary in Notepad; any failure to start the process is ignored
                // without a message.
                System.Diagnostics.Process.Start("notepad.exe", summaryFileName);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Returns the comma-separated list of output names created so far by this instance.
        /// </summary>
        public string makeLogSummary(string outputDirectory)
        {
            return fileNames;
        }


        /// <summary>
        /// Converts one log into &lt;name&gt;.csv, plus &lt;name&gt;_Event.csv unless fileEventType
        /// is "NO Filter", in outputDirectory. The order is overwrite check, header pass, content
        /// pass, close, then optional delete. The return value is the accumulated summary text, and
        /// errorID shows how far the steps got.
        /// </summary>
        public string createCPR_FileWithoutAVG(string fileName, string filePath, string outputDirectory, ref int errorID,
            string txtAntHgt, string fileEventType)
        {
            // A non-numeric height text throws here, before the try, so the exception reaches the
            // caller instead of the message box.
            antHgt = Convert.ToDouble(txtAntHgt);

            // Looks for the output file in outputDirectory, where it is written.
            DirectoryInfo DI = new DirectoryInfo(outputDirectory);
            // Only the main .csv name triggers the prompt, and the name test is an exact,
            // case-sensitive string comparison; an existing _Event.csv is replaced without asking.
            foreach (FileInfo file in DI.GetFiles("*.*"))
            {
                if (file.Name == getOutputFileName(fileName) + ".csv")
                {
                    // Cancel returns before any file is opened, leaving errorID as the caller
                    // passed it; OK logs the overwrite and goes on.
                    if (MessageBox.Show("File Name exists, do you want to overwrite", "File overwrite", MessageBoxButtons.OKCancel) != DialogResult.OK)
                    {
                        summaryString += file.FullName + " not overwritten\r\n";
                        return (summaryString);
                    }
                    else
                    {
                        summaryString += file.FullName + " overwritten\r\n";
                        break;
                    }
                }
            }
            StreamReader reader = null;
            StreamWriter writer = null, writerEvent = null;
            try
            {
                // Paths are joined with a backslash, e.g. filePath "D:\logs" and fileName
                // "run1.txt" read D:\logs\run1.txt and write run1.csv and run1_Event.csv in
                // outputDirectory.
                reader = new StreamReader(filePath + "\\" + fileName);

                writer = new StreamWriter(outputDirectory + "\\" + getOutputFileName(fileName) + ".csv");
                writerEvent = new StreamWriter(outputDirectory + "\\" + getOutputFileName(fileName) + "_Event.csv");

                lineNumber = 0;
                // It stays NO_EOF unless processHeader reaches an EOH line, including when
                // processHeader returns early or swallows an exception.
                errorID = ERROR_ID_NO_EOF;

            processHeader(ref reader, ref writer, ref writerEvent, ref errorID, filePath + "\\" + fileName);

            if (errorID == ERROR_ID_NO_EOF)
            {
                // The output files keep what was written to them so far; the finally below closes
                // them.
                summaryString = summaryString + "Cannot find EOF string in " + filePath + "\\" + fileName + "\r\n";
                return summaryString;
            }

            // processContentsWithoutAvg sets ERROR_ID_CRITICAL when the content pass fails.
            errorID = ERROR_ID_CONTENT_ERROR;
            // The reader continues from the line after EOH, because processHeader stops reading
            // there.
            processContentsWithoutAvg(ref reader, ref writer, ref writerEvent, ref errorID, filePath + "\\" + fileName, fileEventType);

            if (errorID == ERROR_ID_CRITICAL)
            {
                // On a critical error the method returns before logging the file as created; the
                // finally closes the writers, so rows written so far stay on disk.
                summaryString = summaryString + "Critical Error occured: " + lineNumber.ToString() + " in file " + filePath + "\\" + fileName + "\r\n";
                return summaryString;
            }

            // Closing here lets the event file be deleted next; the finally closes them a second
            // time, which StreamReader and StreamWriter accept.
            reader.Close();
            writer.Close();
            writerEvent.Close();

            // Only the exact text "NO Filter" removes the event file; any other filter value keeps
            // it.
            if (fileEventType == "NO Filter")
            {
                File.Delete(outputDirectory + "\\" + getOutputFileName(fileName) + "_Event.csv");
            }


            summaryString = summaryString + outputDirectory + "\\" + getOutputFileName(fileName) + ".csv created \r\n";
            fileNames += getOutputFileName(fileName) + ".csv,"; 


            }
            catch (Exception ex) {
            // Exceptions from opening, closing or deleting files end here: the user sees a message
            // box, the summary gets a note, and errorID keeps whatever value it had reached.
            MessageBox.Show("Error processing file ");
            summaryString = summaryString + "error processing file " + filePath + "\\" + fileName + "in createMiraZoFile() \r\n";
            return summaryString;
            }
            finally
            {
                // The finally runs on every return path above, including the early returns for a
                // missing EOH or a critical error.
                if (reader != null) reader.Close();
                if (writer != null) writer.Close();
                if (writerEvent != null) writerEvent.Close();
            }

            return summaryString;
        }

        /// <summary>
        /// Averaging variant: writes &lt;name&gt;_Average.csv with the averaged fix near the top
        /// followed by one raw row per accepted GGA, and deletes the event file on success whatever
        /// fileEventType says.
        /// </summary>
        public string createCPR_FileWithAVG(string fileName, string filePath, string outputDirectory, ref int errorID,
           string txtAntHgt, string fileEventType)
        {
            antHgt = Convert.ToDouble(txtAntHgt);

            DirectoryInfo DI = new DirectoryInfo(outputDirectory);
            foreach (FileInfo file in DI.GetFiles("*.*"))
            {
                if (file.Name == getOutputFileName(fileName) + "_Average.csv")
                {
                    if (MessageBox.Show("File Name exists, do you want to overwrite", "File overwrite", MessageBoxButtons.OKCancel) != DialogResult.OK)
                    {
                        summaryString += file.FullName + " not overwritten\r\n";
                        return (summaryString);
                    }
                    else
                    {
                        summaryString += file.FullName + " overwritten\r\n";
                        break;
                    }
                }
            }
            StreamReader reader = null;
            StreamWriter writer = null, writerEvent = null;
            try
            {
                // averageData receives the antenna height here; the content pass itself adds
                // uncorrected mean-sea-level heights.
                averageData avgData = new averageData(antHgt);

                reader = new StreamReader(filePath + "\\" + fileName);

                writer = new StreamWriter(outputDirectory + "\\" + getOutputFileName(fileName) + "_Average.csv");
                writerEvent = new StreamWriter(outputDirectory + "\\" + getOutputFileName(fileName) + "_Event.csv");
          
                lineNumber = 0;
                errorID = ERROR_ID_NO_EOF;

                processHeader(ref reader, ref writer, ref writerEvent, ref errorID, filePath + "\\" + fileName);

                // Same early return as the non-averaging method; the Average file then holds only
                // what the header pass wrote.
                if (errorID == ERROR_ID_NO_EOF)
                {
                    summaryString = summaryString + "Cannot find EOF string in " + filePath + "\\" + fileName + "\r\n";
                    return summaryString;
                }

                errorID = ERROR_ID_CONTENT_ERROR;
                // Flushing makes BaseStream.Position count every byte the header wrote, so
                // streamPos marks where the placeholder lines begin.
                writer.Flush();
                long streamPos = writer.BaseStream.Position;
                // The title, column header and the long line of spaces reserve room that is
                // overwritten after the content pass.
                writer.WriteLine("Averaged position result (includes GNSS Antenna Height)\r\n");
    
                writer.WriteLine(avgData.getHeaderLine());
                writer.WriteLine("                                                                                                           ");
                writer.WriteLine("\r\nRaw Position");
                // Raw rows follow the "Raw Position" label, one per GGA that ggaPARSE accepts.
                processContentsWithAvg(ref reader, ref writer, ref writerEvent, ref errorID, filePath + "\\" + fileName, fileEventType, ref avgData);
   
                // On a critical error the placeholder lines are left unfilled and the event file
                // is not deleted.
                if (errorID == ERROR_ID_CRITICAL)
                {
                    summaryString = summaryString + "Critical Error occured: " + lineNumber.ToString() + " in file " + filePath + "\\" + fileName + "\r\n";
                    return summaryString;
                }

                writer.Flush();
                // Seeking the base stream after a flush overwrites bytes in place without
                // truncating, so any part of the placeholder the new text does not cover stays in
                // the file.
                writer.BaseStream.Seek(streamPos, SeekOrigin.Begin);
                writer.WriteLine("Averaged position result (includes GNSS Antenna Height)");
                writer.WriteLine(avgData.getHeaderLine());
                // The rewrite leaves out the blank line after the title, so the summary line fills
                // the bytes of the blank line and the padding line and must not be longer, or it
                // runs into the raw rows.
                writer.WriteLine(avgData.makeSummaryString());
                reader.Close();
                writer.Close();
                writerEvent.Close();

                // The averaging pass writes nothing to the event writer beyond the header block,
                // so the file is removed here.
                File.Delete(outputDirectory + "\\" + getOutputFileName(fileName) + "_Event.csv");
    
                summaryString = summaryString + outputDirectory + "\\" + getOutputFileName(fileName) + "_Average.csv created \r\n";
                fileNames += getOutputFileName(fileName) + "_Average.csv,"; 
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error processing file ");
                summaryString = summaryString + "error processing file " + filePath + "\\" + fileName + "in createMiraZoFile() \r\n";
                return summaryString;
            }
            finally
            {
                if (reader != null) reader.Close();
                if (writer != null) writer.Close();
                if (writerEvent != null) writerEvent.Close();
            }

            return summaryString;
        }

        /// <summary>
        /// Reads header lines until EOH, collecting draft and velocity values, then writes one
        /// block of ';'-prefixed lines to both writers and sets errorID to NONE. Ending the file, a
        /// short DEV line or a swallowed exception returns without that block and leaves errorID as
        /// the caller set it.
        /// </summary>
        public void processHeader( ref StreamReader reader, ref StreamWriter writer, 
            ref  StreamWriter  writerEvent , ref int errorID, string fileName)
        {
            // Counts are reset per call because one instance is reused for several files.
            esCntHF = 0;
            esCntLF = 0;

            string line;
            string[] lineSplit;

             ulong tokenCount = 0;

            try
            {
                localDraftA = "";
                localDraftB = "";
                localVelo = "";
                localOffsetA = "";
                localOffsetB = "";

                while ((line = reader.ReadLine()) != null)
                {
                    // Split(' ') on an empty line yields one empty field, which matches none of
                    // the tags below.
                    string[] splitLine = line.Split(' ');

                    if (splitLine.Length == 0)
                    {
                        continue;
                    }

                    if (splitLine[0] == "FTP")
                    {
                    }

    

                    // An INF line with exactly six fields supplies the velocity in its sixth
                    // field; a later DEV line with five or more fields replaces it.
                    if (splitLine[0] == "INF" && splitLine.Length == 6)
                    {
                        localVelo = splitLine[5];
                    }


                    if (splitLine[0] == "DEV")
                    {

                        // Contains tests the whole line, so a DEV line holding both "HF" and "LF"
                        // counts toward both channels; the third field is taken as that channel's
                        // draft.
                        if (line.Contains("HF"))
                        {
                            lineSplit = line.Split(' ');
                            // The velocity is field 4; a line with only 3 or 4 fields keeps the
                            // one read before.
                            if (lineSplit.Length < 3)
                            {
                                // Returning here skips the EOH handling, so errorID stays NO_EOF
                                // and the caller reports the file as having no EOF string.
                                return;
                            }

                            localDraftA = lineSplit[2];
                            esCntHF ++;
                            if (lineSplit.Length > 4) localVelo = lineSplit[4];
                        }

                        if (line.Contains("LF"))
                        {
                            lineSplit = line.Split(' ');
                            if (lineSplit.Length < 3)
                            {
                                return;
                            }


                            localDraftB = lineSplit[2];
                            esCntLF ++;
                            if (lineSplit.Length > 4) localVelo = lineSplit[4];
                        }

                    }

                    if (splitLine[0] == "OFF")
                    {
                    }


                    if (splitLine[0] == "TME")
                    {
                        if (line.Contains('@'))
                        {
                            line = line.Remove(23, 5);
                        }

                        lineSplit = line.Split(' ');
                    }

                    if (splitLine[0] == "EOH")
                    {
                        // Every header line below goes to both writers in the same order, so both
                        // output files start with the same comment block.
                        writer.WriteLine(";PROCESSED FILE :    " + fileName);
                        writerEvent.WriteLine(";PROCESSED FILE :    " + fileName);

                        // DateTime.Now and the numeric fields below use default ToString, so their
                        // date and decimal formats follow the current culture.
                        writer.WriteLine(";CREATED: " + DateTime.Now);                       
                        writerEvent.WriteLine(";CREATED: " + DateTime.Now);


                        // Layout follows the channel counts: one HF and one LF give both drafts,
                        // one LF alone gives draft B, one HF alone gives draft A; any other mix,
                        // e.g. two HF lines and no LF, falls to the N/A line.
                        if (esCntLF == 1 && esCntHF == 1)
                        {
                            writer.WriteLine(";SETUP E/S A DRAFT: " + localDraftA + "m E/S B Draft: " + localDraftB +  "m\t  Veloc: " + localVelo + "m/s HF Offset:   0.000m   LF Offset:   0.000m");
                            writerEvent.WriteLine(";SETUP E/S A DRAFT: " + localDraftA + "m E/S B Draft: " + localDraftB + "m\t  Veloc: " + localVelo + "m/s HF Offset:   0.000m   LF Offset:   0.000m");
                        }
                        else if (esCntLF == 1)
                        {
                            writer.WriteLine(";SETUP E/S B Draft: " + localDraftB + "m\t  Veloc: " + localVelo + "m/s     LF Offset:   0.000m");
                            writerEvent.WriteLine(";SETUP E/S B Draft: " + localDraftB + "m\t  Veloc: " + localVelo + "m/s     LF Offset:   0.000m");
                        }
                        else if (esCntHF == 1)
                        {
                            writer.WriteLine(";SETUP E/S A DRAFT: " + localDraftA + "m\t  Veloc: " + localVelo + "m/s     HF Offset:   0.000m");
                            writerEvent.WriteLine(";SETUP E/S A DRAFT: " + localDraftA + "m\t  Veloc: " + localVelo + "m/s     HF Offset:   0.000m");
                        }
                        else
                        {
                            writer.WriteLine(";E/S N/Am\t  Veloc: " + localVelo + "m/s");
                            writerEvent.WriteLine(";E/S N/Am\t  Veloc: " + localVelo + "m/s");
                        }
                        writer.WriteLine(";GNSS antenna height above water line on survey vessel: " + antHgt.ToString() + " m");
                        writerEvent.WriteLine(";GNSS antenna height above water line on survey vessel: " + antHgt.ToString() + " m");
                        writer.WriteLine(";PROJ PARAM A :       " + dA + "    1/F :        " + dOneOnF);
                        writerEvent.WriteLine(";PROJ PARAM A :       " + dA + "    1/F :        " + dOneOnF);
                        writer.WriteLine(";PROJ PARAM Fe:        " + dFalseE +  "    Fn:     " + dFalseN );
                        writerEvent.WriteLine(";PROJ PARAM Fe:        " + dFalseE + "    Fn:     " + dFalseN );

                        writer.WriteLine(";PROJ PARAM LAT O:         " + dLat0   +  "    LON O:          " + dLon0 +  "    CMScale:         " + dCMScale);
                        writerEvent.WriteLine(";PROJ PARAM LAT O:         " + dLat0 + "    LON O:          " + dLon0 + "    CMScale:         " + dCMScale);

                        writer.WriteLine(";PROJ PARAM Dx:           " + dX   +  "    Dy :           " + dY +  "    Dz :           " + dZ );
                        writerEvent.WriteLine(";PROJ PARAM Dx:           " + dX + "    Dy :           " + dY + "    Dz :           " + dZ);

                        // The Scal field is the transform's scale, as in the Evlatec header.
                        writer.WriteLine(";PROJ PARAM Rx:           " + rX + "    Ry :           " + rY + "    Rz :           " + rZ + "   Scal  :         " + scaleFactor);
                        writerEvent.WriteLine(";PROJ PARAM Rx:           " + rX + "    Ry :           " + rY + "    Rz :           " + rZ + "   Scal  :         " + scaleFactor);

      
                        // Latency is always written as 0.00; no input sets it.
                        writer.WriteLine(";PROJ PARAM Latency:      0.00");
                        writerEvent.WriteLine(";PROJ PARAM Latency:      0.00");

                        writer.WriteLine(";FMT 5 RE-PROCESSED DATA");
                        writerEvent.WriteLine(";FMT 5 RE-PROCESSED DATA");

                        errorID = ERROR_ID_NONE;

                        // Breaking here leaves the reader on the first line after EOH, where the
                        // content pass begins.
                        break;
                    }

                    if (tokenCount > 100)
                    {
                        MessageBox.Show("Error reading header file");
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
            }

        }

        // Just to emable the users to see the RTK or GNSS antenna GPS format
        public void processHeader(string fileNameTemp, ref string accvel, ref string draftA, ref string draftB, 
            ref string echosounder, ref string fileDate,ref bool hasHeave, ref bool hasRTK,ref bool hasTide,
            ref int lon_degrees, ref bool lon_isEast, ref int lon_minutes,
            ref double lon_seconds, ref int lat_degrees, ref bool lat_isNorth, ref int lat_minutes, ref double lat_seconds)
        {
            // Header preview. The ref values receive velocity, drafts, echosounder mode, file date
            // and device flags, and the first GGA within 100 lines after EOH is split into
            // degrees, minutes and seconds. The flags are only ever set to true, and outputs with
            // no matching line keep their incoming values, so the caller must clear them.
            esCntHF = 0;
            esCntLF = 0;

            // Only fileDate is reset; accvel, the drafts and the position outputs keep the
            // caller's values unless a line sets them.
            fileDate = "";

            string line;
            string[] lineSplit;
            string[] inputTokens;
            ulong tokenCount = 0;

            // The file is opened before the try, so a missing file throws to the caller instead of
            // showing the message box; on every later path the finally closes it.
            StreamReader reader = new StreamReader(fileNameTemp);
         
            try
            {
                localDraftA  ="";
                localDraftB = "";
                localVelo="";
                localOffsetA= "";
                localOffsetB= "";


                while ((line = reader.ReadLine()) != null)                                                       
                {
                    inputTokens = line.Split(' ');
                    //2. Parse components from the header             
                    if (inputTokens.Length == 0)                                            
                    {
                        continue;
                    }

                    if (inputTokens[0] == "FTP")
                    {
                    }

                    if (inputTokens[0] == "INF" && inputTokens.Length == 6)
                    {
                        // accvel and localVelo are kept equal, so the velocity follows the same
                        // INF and DEV rules as in the file-writing overload.
                        accvel = inputTokens[5];
                        localVelo = accvel;
                    }

                    if (inputTokens[0] == "DEV")
                    {
                        if (line.Contains("HF"))
                        {
                            lineSplit = line.Split(' ');
                            if (lineSplit.Length < 3)
                            {
                                return;
                            }

                            draftA = lineSplit[2];
                            localDraftA = draftA;
                            esCntHF ++;
                            // accvel changes only when the DEV line has five or more fields, but
                            // localVelo is copied from it either way.
                            if (lineSplit.Length > 4) accvel = lineSplit[4];
                            localVelo = accvel;
                        }

                        if (line.Contains("LF"))
                        {
                            lineSplit = line.Split(' ');
                            if (lineSplit.Length < 3)
                            {
                                return;
                            }


                            draftB = lineSplit[2];
                            localDraftB = draftB;
                            esCntLF ++;
                            if (lineSplit.Length > 4) accvel = lineSplit[4];
                            localVelo = accvel;
                        }

                        // HEAVE, TIDE, EXTERNAL or OMNI anywhere in a DEV line set the flags;
                        // either of the last two marks the setup as RTK.
                        if (line.Contains("HEAVE"))
                        {
                            hasHeave = true;
                        }

                        if (line.Contains("TIDE"))
                        {
                            hasTide = true;
                        }

                        if (line.Contains("EXTERNAL") || line.Contains("OMNI"))
                        {
                            hasRTK = true;
                        }
                    }

                    if (inputTokens[0] == "TME")
                    {
                        lineSplit = line.Split(' ');
                        // The second field of the TME line becomes fileDate; a TME line without a
                        // space throws, and the catch shows a message and ends the method.
                        fileDate =  lineSplit[1];
                    }

                    if (inputTokens[0] == "OFF")
                    {
                    }

                    if (inputTokens[0] == "EOH")
                    {
                        // Same count rule as the file header; the draft of an absent channel is
                        // replaced with "N/A", e.g. LF only gives draftA = "N/A", and neither
                        // channel gives "DISABLED".
                        if (esCntLF == 1 && esCntHF == 1)
                        {
                            echosounder = "(HF + LF)";
                        }
                        else if (esCntLF == 1)
                        {
                            echosounder = "(LF Only)";
                            draftA = "N/A";
                        }
                        else if (esCntHF == 1)
                        {
                            echosounder = "(HF Only)";
                            draftB = "N/A";
                        }
                        else
                        {
                            echosounder = "DISABLED";
                            draftA = "N/A";
                            draftB = "N/A";
                        }
 
                      break;
                    }

                    if (tokenCount > 100)
                    {
                        MessageBox.Show("Error reading header file");
           
                        return;
                    }
                }

                // The second loop resumes after EOH and reads at most 100 lines looking for a line
                // containing GGA.
                tokenCount = 0;

                while ((line = reader.ReadLine()) != null)
                {
                    tokenCount++;
                    if (tokenCount > 100) break;

                    if (line.Contains("GGA"))
                    {
                        string[] words = line.Split(',');
                        // A GGA line with any count other than 15 comma fields ends the search
                        // with the position outputs unchanged.
                        if (words.Length != 15)
                        {
                            break;
                        }

                        // Convert.ToChar needs a one-character field; an empty hemisphere field
                        // throws, and the catch shows a message box.
                        if (Convert.ToChar(words[3]) == 'N')
                        {
                            lat_isNorth = true;
                        }
                        else
                        {
                            lat_isNorth = false;
                        }

                        // The field is ddmm.mmmm: for "4807.038" the integer part 4807 gives 48
                        // degrees and 7 minutes, and the fraction ".038" times 60 gives 2.28
                        // seconds.
                        double latitude = (int)Convert.ToDouble(words[2]);
                        lat_degrees = (int)latitude / 100;
                        lat_minutes = (int)latitude % 100;

                        // The fraction is cut at the '.', so a value without a decimal point makes
                        // IndexOf return -1 and Substring throw.
                        words[2] = words[2].Substring(words[2].IndexOf('.'));
                        lat_seconds = Convert.ToDouble(words[2]) * 60;
                    

                        // Only 'W' counts as west; any other character, including 'E', sets east.
                        if (Convert.ToChar(words[5]) == 'W')
                        {
                            lon_isEast = false;
                        }
                        else
                        {
                            lon_isEast = true;
                        }

                        // Longitude is dddmm.mmmm, so for "01131.000" the integer 1131 gives 11
                        // degrees and 31 minutes.
                        double longitude = (int)Convert.ToDouble(words[4]);
                        lon_degrees = (int)longitude / 100;
                        lon_minutes = (int)longitude % 100;

                        words[4] = words[4].Substring(words[4].IndexOf('.'));
                        lon_seconds = Convert.ToDouble(words[4]) * 60;

                        break;
                    }

                }

            }
            catch (Exception ex)
            {
                MessageBox.Show("Error processing file ");
            }
            finally
            {
                reader.Close();
            }

        }

        /// <summary>
        /// Row pass: reads the content lines, turns each millisecond time stamp into text, and
        /// feeds values into a cprDataFields for the main file and a cprDataFieldsEvents tied to
        /// the latest GGA time. An error inside one record's handler adds a summary note and the
        /// loop goes on; an exception outside those handlers sets CRITICAL and ends the pass.
        /// </summary>
        private void processContentsWithoutAvg(ref StreamReader reader, ref StreamWriter writer,     ref StreamWriter writerEvent, ref int errorID, string fileName, string fileEventType)
        {
            try
            {
                string line;
                // dptA and dptB hold the latest depth per channel since the last FIX, and
                // lastEventLine holds the time text of the latest GGA; empty means none yet.
                string dptA = "";
                string dptB = "";
                string lastEventLine = "";

                ggaPARSE gga = new ggaPARSE();
                gga.setTransformationVariables(
                dA, dOneOnF, dLon0, dLat0, dCMScale, dFalseN, dFalseE,
                dX, dY, dZ, rX, rY, rZ, scaleFactor);

                string strNMEA;
                int strNMEAID;
                int hour;
                int minute;
                int second;
                int milliSecond;

                int intTime;

                cprDataFields dataFree = new cprDataFields();
                cprDataFieldsEvents dataEventFree = new cprDataFieldsEvents();

                dataFree.clearData();
                dataEventFree.clearData();

                writer.WriteLine("Time(HH:MM:SS.SSSS),Rec No,Easting,-,Northing,-,Lat Deg,Lat Min,Lat Sec,-,Lon Deg,Lon Min,Lon Sec,-,HDG(degees), Speed(knots),SEP,DIF,HGT(corrected),DPT_A,DPT_B,HDP,SVS,EVENT,Heave,Pitch,Roll");
                writerEvent.WriteLine("EVENT,Time(HH:MM:SS.SSS),Easting,-,Northing,-,Lat Deg,Lat Min,Lat Sec,-,Lon Deg,Lon Min,Lon Sec,-,SEP,DIF,HGT(corrected),DPT_A,DPT_B,HDP,SVS");

                while ((line = reader.ReadLine()) != null)
                {
                    lineNumber++;
                    // Empty lines are logged and skipped before any splitting.
                    if (line == "")
                    {
                        summaryString = summaryString + "Empty line detected: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                        continue;
                    }

                    // Each non-overlapping pair of spaces becomes one, so two spaces collapse
                    // fully but a run of four leaves two, which Split turns into an empty field.
                    line = Regex.Replace(line, "  ", " ");
                    string[] strings = line.Split(' ');

                    // Lines with fewer than four fields are skipped without a note.
                    if (strings.Length < 4)
                    {
                        continue;
                    }

                    // An empty value in any of the first four fields is logged and the line
                    // skipped.
                    if (strings[0] == "" || strings[1] == "" || strings[2] == "" || strings[3] == "")
                    {
                        summaryString = summaryString + "Invalid line detected in: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                        continue;
                    }

                    // The third field is a time in milliseconds; a non-integer throws outside the
                    // record handlers, so the outer catch marks the whole file CRITICAL.
                    intTime = Convert.ToInt32(strings[2]);

                    // Worked example: 45296789 ms gives hour 12 (43200000), leaving 2096789, then
                    // minute 34 (2040000), leaving 56789, then second 56 and 789 ms.
                    hour    = intTime / (1000 * 60 * 60);
                    intTime -= hour * (1000 * 60 * 60);


                    minute  = intTime / (1000 * 60);
                    intTime -= minute * (1000 * 60);

                    second  = intTime / (1000);
                    intTime -= second*1000;

                    milliSecond = intTime;


                    // Rewritten as HH:MM:SS.mmm, e.g. "12:34:56.789", and this text is the time
                    // given to every update_ call below; the hour is not wrapped, so 90000000 ms
                    // gives "25:00:00.000".
                    strings[2] = hour.ToString("D2") + ":" + minute.ToString("D2") + ":" + second.ToString("D2") + "." + milliSecond.ToString("D3");


                    if (strings[0] == "ECH")
                    {
                        try
                        { 
                            // A "dNO" reading is recorded as depth 0.
                            if (strings[3] == "dNO")
                            {
                                strings[3] = "0";
                            }
                            // Channel 1 fills DPT_A and channel 2 DPT_B; the event row gets the
                            // depth only once a GGA has set lastEventLine.
                            if (strings[1] == "1")
                            {
                                dptA = strings[3];
                                dataFree.update_dptA(strings[2], strings[3], writer);

                                if (lastEventLine != "")
                                {
                                    dataEventFree.update_dptA(lastEventLine, strings[3], writerEvent);
                                }
                            }
                            if (strings[1] == "2")
                            {
                                dptB = strings[3];
                                dataFree.update_dptB(strings[2], strings[3], writer);

                                if (lastEventLine != "")
                                {
                                    dataEventFree.update_dptB(lastEventLine, strings[3], writerEvent);
                                }
                            }
                        }
                        catch (Exception ex) {
                            summaryString = summaryString + "error processing ECH entry in processContentsWithoutAvg() in file "
                                + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                           
                            continue;
                        }
                    }

                    if (strings[0] == "FIX")
                    {
                        try
                        { 
                            // Only five-field FIX lines are used; the fourth and fifth fields
                            // joined by a space form the event text.
                            if (strings.Length == 5)
                            {
                               dataFree.update_eventCount(strings[2], strings[3] + " " + strings[4], writer);
                                // Before the first GGA, lastEventLine is empty, and that empty
                                // time is what the event row receives.
                                dataEventFree.update_eventCount(lastEventLine, strings[3] + " " + strings[4], writerEvent);

                                // With any filter but "POS Lines", each FIX completes the event
                                // row with the pending depths, writes it and clears it; the
                                // pending depths are emptied so each is used once.
                                if (fileEventType != "POS Lines")
                                {

                                    if (dptA != "")
                                    {
                                        dataEventFree.update_dptA(lastEventLine, dptA, writerEvent);
                                        dptA = "";
                                    }

                                    if (dptB != "")
                                    {
                                        dataEventFree.update_dptB(lastEventLine, dptB, writerEvent);
                                        dptB = "";
                                    }
                                    dataEventFree.writeLine(writerEvent);
                                    dataEventFree.clearData();
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            summaryString = summaryString + "error processing FIX entry in processContentsWithoutAvg() in file "
                                + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                            
                            continue;
                        }
                    }

                    if (strings[0] == "HCP")
                    {
                        try
                        {
                            // Handles a six-field HCP line where two values run together without a
                            // space: a space is put in front of the '-' that follows the ':' and
                            // the space after it, giving separate heave, roll and pitch.
                            if (strings.Length == 6 && strings[4].Length > 5)
                            {

                                int withSpaceIdx = line.IndexOf(':');
                                withSpaceIdx = line.IndexOf(' ', withSpaceIdx) + 2;
                                withSpaceIdx = line.IndexOf('-', withSpaceIdx);

                                string newString = line.Substring(0, withSpaceIdx) + " " + line.Substring(withSpaceIdx, line.Length - withSpaceIdx);
                                string[] newChars = newString.Split(' ');

                                // After the time, the fifth, seventh and sixth fields are passed
                                // as heave, pitch and roll, so the sixth field is roll and the
                                // seventh pitch.
                                dataFree.update_heavePitchRoll(strings[2], newChars[4], newChars[6], newChars[5], writer);
                                dataEventFree.update_heavePitchRoll(lastEventLine, newChars[4], newChars[6], newChars[5], writerEvent);
                            }
                            else if (strings.Length == 7)
                            {
                                // Seven-field HCP lines already have separate values and use the
                                // same field order; HCP lines of other lengths are ignored.
                                dataFree.update_heavePitchRoll(strings[2], strings[4], strings[6], strings[5], writer);
                                dataEventFree.update_heavePitchRoll(lastEventLine, strings[4], strings[6], strings[5], writerEvent);
                            }
                        }
                        catch (Exception ex)
                        {
                            summaryString = summaryString + "error processing HCP entry in processContentsWithoutAvg() in file "
                                + fileName + " in line no " + lineNumber.ToString() + "\r\n";
                            
                            continue;
                        }
                    }



                    if (strings[0] == "MSG")
                    {
                        try
                        { 
                            int strIndex = -1;
                          // Searches from the fourth field for the first token starting with '$';
                          // an empty token throws on [0], and the record is logged as a MSG error.
                          for (int i = 3; i < strings.Length; i++)
                          {
                              if (strings[i][0] == '$')
                              {
                                  strIndex = i;
                                  break;
                              }
                          }
                          if (strIndex == -1)
                          {
                              // continue here moves to the next input line, since the innermost
                              // loop is the while.
                              continue;
                          }

                            strNMEA = strings[strIndex];
                            strNMEAID = getNmeaStringID(strNMEA);

                            if (strNMEAID == NMEA_ERROR)
                            {
                                continue;
                            }

                            switch (strNMEAID)
                            {
                                case NMEA_GGA:
                                    gga.ggaPARSEe(strNMEA);

                                    // A GGA that ggaPARSE flags with error 1 is logged and the
                                    // line skipped, so neither file gets values from it.
                                    if (gga.error == 1)
                                    {
                                        summaryString = summaryString + "Error in GGA message: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                                        continue;
                                    }
                                    dataFree.update_svs(strings[2], (gga.no_of_sat).ToString(), writer);
                                    dataFree.update_hdp(strings[2], (gga.hdop).ToString(), writer);
                                    // Height is the mean-sea-level height minus the antenna
                                    // height, rounded to 3 places, e.g. 12.5 - 2.1 gives 10.4.
                                    dataFree.update_hgt(strings[2], (Math.Round(gga.meanSeaLevel - antHgt, 3)).ToString(), writer);
                                    dataFree.update_dif(strings[2], (gga.quality).ToString(), writer);

                                    // ggaPARSE sets the separation unit to 'Z' when the sentence
                                    // has no separation, which is then left out of the row.
                                    if (gga.geoidSeparationUnit != 'Z')
                                    {
                                        dataFree.update_sep(strings[2], (gga.geoidSeparation).ToString(), writer);
                                    }

                                    dataFree.updateLon(strings[2], (Math.Round( gga.utmNorthing,3 )).ToString(), writer);
                                    dataFree.update_lat(strings[2], (Math.Round( gga.utmEasting ,3)).ToString(), writer);

                                    // Degrees, minutes and seconds come from ggaPARSE's gs value;
                                    // seconds are rounded to 5 places.
                                    dataFree.updatelatDeg(strings[2], gga.gs.LatitudeDegrees.ToString(), writer);
                                    dataFree.updatelatMin(strings[2], gga.gs.LatitudeMinutes.ToString(), writer);
                                    dataFree.updatelatSec(strings[2], (Math.Round(gga.gs.LatitudeSeconds, 5)).ToString(), writer);
                                    dataFree.updatelatNS(strings[2], gga.latitude_ns.ToString(), writer);

                                    dataFree.updatelonDeg(strings[2], gga.gs.LongitudeDegrees.ToString(), writer);
                                    dataFree.updatelonMin(strings[2], gga.gs.LongitudeMinutes.ToString(), writer);
                                    dataFree.updatelonSec(strings[2], (Math.Round(gga.gs.LongitudeSeconds, 5)).ToString(), writer);
                                    dataFree.updatelonEW(strings[2], gga.longitude_ns.ToString(), writer);
      


                                    // With any filter but "POS Lines", the event row starts empty
                                    // at each GGA, so a FIX writes only the latest fix; with "POS
                                    // Lines" values keep building up in one row.
                                    if (fileEventType != "POS Lines")
                                    {
                                        dataEventFree.clearData();
                                    }


                                    // Later depth, heave and FIX values for the event file attach
                                    // to this GGA time.
                                    lastEventLine = strings[2];

                                    dataEventFree.update_svs(strings[2], (gga.no_of_sat).ToString(), writerEvent);
                                    dataEventFree.update_hdp(strings[2], (gga.hdop).ToString(), writerEvent);
                                    dataEventFree.update_hgt(strings[2], (Math.Round(gga.meanSeaLevel - antHgt, 3)).ToString(), writerEvent);
                                    dataEventFree.update_dif(strings[2], (gga.quality).ToString(), writerEvent);

                                    if (gga.geoidSeparationUnit != 'Z')
                                    {
                                        dataEventFree.update_sep(strings[2], (gga.geoidSeparation).ToString(), writerEvent);
                                    }

                                    dataEventFree.updateLon(strings[2], (Math.Round(gga.utmNorthing, 3)).ToString(), writerEvent);
                                    dataEventFree.update_lat(strings[2], (Math.Round(gga.utmEasting, 3)).ToString(), writerEvent);

                                    dataEventFree.updatelatDeg(strings[2], gga.gs.LatitudeDegrees.ToString(), writerEvent);
                                    dataEventFree.updatelatMin(strings[2], gga.gs.LatitudeMinutes.ToString(), writerEvent);
                                    dataEventFree.updatelatSec(strings[2], (Math.Round(gga.gs.LatitudeSeconds, 5)).ToString(), writerEvent);
                                    dataEventFree.updatelatNS(strings[2], gga.latitude_ns.ToString(), writerEvent);

                                    dataEventFree.updatelonDeg(strings[2], gga.gs.LongitudeDegrees.ToString(), writerEvent);
                                    dataEventFree.updatelonMin(strings[2], gga.gs.LongitudeMinutes.ToString(), writerEvent);
                                    dataEventFree.updatelonSec(strings[2], (Math.Round(gga.gs.LongitudeSeconds, 5)).ToString(), writerEvent);
                                    dataEventFree.updatelonEW(strings[2], gga.longitude_ns.ToString(), writerEvent);

                                    break;

                                // ZDA, RMC, GST, GSV and HDT sentences are recognised but add
                                // nothing to either file.
                                case NMEA_ZDA:
                                    break;

                                case NMEA_RMC:
                            
                                    break;


                                case NMEA_GST:
                                    break;

                                case NMEA_GSV:
                                    break;

                                case NMEA_VTG:
                                    // VTG values come from the whole record split on commas: field
                                    // 1 is the true course and field 5 the speed in knots, as in
                                    // the VTG layout, so the text before the '$' must hold no
                                    // comma.
                                    string[] lineSplit = line.Split(',');

                                    dataFree.update_hdg(strings[2], lineSplit[1], writer);
                                    dataFree.update_speed(strings[2], (lineSplit[5]), writer);

                                    break;

                                case NMEA_HDT:

                                    break;
                            }
                        }
                        catch (Exception ex)
                        {
                            // Logging without continue has the same effect here, since nothing
                            // follows in the loop body.
                            summaryString = summaryString + "error processing MSG entry in processContentsWithoutAvg() in file "
                                + fileName + " in line no " + lineNumber.ToString() + "\r\n";

                        }

                    }
                }
                // Rows are written when the time changes, so the last one is written here.
                dataFree.writeLine(writer);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error processing file ");
                summaryString = summaryString + "error processing file in processContents() in line " + lineNumber.ToString()
                    + " in file " + fileName + "\r\n";
                // A critical error also skips the final writeLine, so the last pending row is not
                // written.
                errorID = ERROR_ID_CRITICAL;
            }

        }


        /// <summary>
        /// Averaging pass: only MSG records holding a GGA are used. Each accepted fix is written as
        /// a raw row, and its position, heights and time are added into avgData along with a count,
        /// for makeSummaryString to use. Time stamps are not converted and spaces not collapsed
        /// here, so a double space gives an empty field that fails the check below or the '$'
        /// search.
        /// </summary>
        private void processContentsWithAvg(ref StreamReader reader, ref StreamWriter writer, ref StreamWriter writerEvent,  ref int errorID, string fileName, string fileEventType, ref averageData avgData)
        {
            try
            {
                string line;
                ggaPARSE gga = new ggaPARSE();
                gga.setTransformationVariables(
                dA, dOneOnF, dLon0, dLat0, dCMScale, dFalseN, dFalseE,
                dX, dY, dZ, rX, rY, rZ, scaleFactor);

                string strNMEA;
                int strNMEAID;


                while ((line = reader.ReadLine()) != null)
                {
                    lineNumber++;
                    if (line == "")
                    {
                        summaryString = summaryString + "Empty line detected: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                        continue;
                    }

                    // Split on single spaces keeps empty fields between repeated spaces.
                    string[] strings = line.Split(' ');

                    if (strings.Length < 4)
                    {
                      continue;
                    }

                    if (strings[0] == "" || strings[1] == "" || strings[2] == "" || strings[3] == "")
                    {
                        summaryString = summaryString + "Invalid line detected in: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                        continue;
                    }


                    if (strings[0] == "MSG")
                    {
                        try
                        {
                            int strIndex = -1;
                            for (int i = 3; i < strings.Length; i++)
                            {
                                if (strings[i][0] == '$')
                                {
                                    strIndex = i;
                                    break;
                                }
                            }
                            if (strIndex == -1)
                            {
                                continue;
                            }

                            strNMEA = strings[strIndex];
                            strNMEAID = getNmeaStringID(strNMEA);

                            if (strNMEAID == NMEA_ERROR)
                            {
                                continue;
                            }

                            switch (strNMEAID)
                            {
                                case NMEA_GGA:
                                    gga.ggaPARSEe(strNMEA);

                    
                                    if (gga.error == 1)
                                    {
                                        summaryString = summaryString + "Error in GGA message: " + lineNumber.ToString() + " in file " + fileName + "\r\n";
                                        continue;
                                    }

                                    // The raw GGA sentence is written through addCommaInNMEAstring
                                    // before its values are summed.
                                    writer.WriteLine(avgData.addCommaInNMEAstring(strNMEA));

                                    avgData.latitudeAvg += gga.latitude;
                                    avgData.longitudeAvg += gga.longitude;
                                    avgData.easting += gga.utmEasting;
                                    avgData.northing += gga.utmNorthing;

                                    // Separation is summed only for fixes that carry it, while
                                    // count grows for every accepted fix.
                                    if (gga.geoidSeparationUnit != 'Z')
                                    {
                                        avgData.ggaSeparation += gga.geoidSeparation;
                                    }

                                        // Mean-sea-level height is summed without subtracting the
                                        // antenna height, unlike the row pass.
                                        avgData.heightAvg += gga.meanSeaLevel;

                                        if (gga.geoidSeparationUnit != 'Z')
                                        {
                                            // Ellipsoid height is separation plus mean-sea-level
                                            // height, for example 45.2 + 12.5 = 57.7; when the
                                            // unit is 'Z' only the MSL height is added.
                                            avgData.ellipsoidHeight += (gga.geoidSeparation + gga.meanSeaLevel);
                                        }
                                        else
                                        {
                                            avgData.ellipsoidHeight += 0 + gga.meanSeaLevel;
                                        }
                                     
                                    // gpsTime is hhmmss.ss; the span is taken in seconds from midnight.
                                    double gpsSeconds = Math.Floor(gga.gpsTime / 10000) * 3600 + Math.Floor(gga.gpsTime / 100) % 100 * 60 + gga.gpsTime % 100;
                                    // For gpsTime 123456.5: floor(12.34565) = 12 hours gives
                                    // 43200, floor(1234.565) % 100 = 34 minutes gives 2040, and
                                    // 123456.5 % 100 = 56.5, total 45296.5 s; a start of 0 counts
                                    // as unset, so the first fix's time is kept while obTimeEnd
                                    // follows every fix.
                                    if (avgData.obTimeStart == 0)
                                    {
                                        avgData.obTimeStart = gpsSeconds;
                                    }
                                    avgData.obTimeEnd = gpsSeconds;

                                    // count equals the number of accepted GGA fixes, including
                                    // those without separation.
                                    avgData.count++;
                                    break;

                                case NMEA_ZDA:


                                    break;

                                case NMEA_RMC:
                                    break;


                                case NMEA_GST:
                                    break;

                                case NMEA_GSV:
                                    break;

                                case NMEA_VTG:

                                    break;

                                case NMEA_HDT:

                                    break;
                            }
                        }
                        catch (Exception ex)
                        {
                            summaryString = summaryString + "error processing MSG entry in processContentsWithAvg() in file "
                                + fileName + " in line no " + lineNumber.ToString() + "\r\n";
               
                        }

                    }

                }
            }
            catch (Exception ex)
            {
                // Only exceptions outside the per-record handler reach here; CRITICAL makes the
                // caller return before the placeholder lines are filled.
                MessageBox.Show("Error processing file ");
                summaryString = summaryString + "error processing file in processContents() in line " + lineNumber.ToString()
                    + " in file " + fileName + "\r\n";
                errorID = ERROR_ID_CRITICAL;
             
            }

        }
    


    

        /// <summary>
        /// Divides the third space-separated field, a millisecond count, by 1000 and formats it
        /// with three decimals, e.g. "MSG 1 45296789 x" becomes "MSG 1 45296.789 x". The fields are
        /// rejoined with single spaces, so repeated inner spaces survive and only the ends are
        /// trimmed. On failure it logs a note and returns an empty string.
        /// </summary>
        private string addDecimalToTime(string line, string fileName)
        {
            try
            {
                string[] lineArray;

                lineArray = line.Split(' ');
                double temp1 = Convert.ToDouble(lineArray[2]);
                temp1 = temp1 / 1000;
                lineArray[2] = temp1.ToString("0.000");


                line = "";
                foreach (string word in lineArray)
                {
                    line = line + word + ' ';
                }
                line = line.Trim(' ');
            }
            catch (Exception ex)
            {
                MessageBox.Show("error generating time format");
                summaryString = summaryString + "error generating time format in processContents()  in file "
                    + fileName + "in line no " + lineNumber.ToString() + "\r\n";
                line = "";
            }
            return line;
        }

        /// <summary>
        /// Tests substrings in a fixed order and returns the first hit; the type may appear
        /// anywhere, so "$GPGGA" and "$GNGGA" both give NMEA_GGA, and a sentence matching none
        /// gives NMEA_ERROR.
        /// </summary>
        private int getNmeaStringID(string nmeaString)
        {
            if (nmeaString.Contains("GGA"))
            {
                return NMEA_GGA;
            }

            if (nmeaString.Contains("ZDA"))
            {
                return NMEA_ZDA;
            }

            if (nmeaString.Contains("RMC"))
            {
                return NMEA_RMC;
            }

            if (nmeaString.Contains("GST"))
            {
                return NMEA_GST;
            }

            if (nmeaString.Contains("GSV"))
            {
                return NMEA_GSV;
            }

            if (nmeaString.Contains("VTG"))
            {
                return NMEA_VTG;
            }

            if (nmeaString.Contains("HDT"))
            {
                return NMEA_HDT;
            }


            return NMEA_ERROR;

        }

        /// <summary>
        /// Cuts at the first dot: "run1.raw" gives "run1" and "survey.day2.txt" gives "survey", so
        /// inputs that differ only after their first dot map to the same output names.
        /// </summary>
        private string getOutputFileName(string fileName)
        {
            string[] split = fileName.Split('.');

            return split[0];
        }

        #region "CODE TO READ BINARY" 
        /// <summary>
        /// Reads two bytes with the most significant first: 0x12 then 0x34 give 0x1234; ReadByte
        /// throws EndOfStreamException if the stream ends.
        /// </summary>
        private UInt16 readEndian16(ref BinaryReader br)
        {
            UInt32 temp;
            temp = ((UInt32)br.ReadByte() << 8) | br.ReadByte();
            return ((UInt16)temp);
        }

        /// <summary>
        /// Builds a big-endian value one byte at a time, shifting left 8 bits before each OR: 0x01,
        /// 0x02, 0x03, 0x04 give 0x01020304.
        /// </summary>
        private UInt32 readEndian32(ref BinaryReader br)
        {
            UInt32 temp;

            temp = br.ReadByte();
            temp <<= 8;
            temp |= br.ReadByte();
            temp <<= 8;
            temp |= br.ReadByte();
            temp <<= 8;
            temp |= br.ReadByte();
            return (temp);
        }

        #endregion


    }
}
