''' <summary>
''' Holds one input file's lines. process writes one RAW file per survey day, adds each to that
''' day's LOG, and in RTK mode writes a TDX file.
''' </summary>
Public Class HypackRTKFormat
    'Attributes
    Public Structure Depth
        ''' <summary>
        ''' Seconds from midnight, set by generateDepthTimes.
        ''' </summary>
        Dim time As Double
        Dim depth1 As Double
        Dim depth2 As Double
        Dim heave As Double
    End Structure

    Public Structure Position
        Dim time As Double
        Dim easting As Double
        Dim northing As Double
    End Structure

    Public Enum eMODE
        GPSFIX
        DEPTH
    End Enum

    Protected selectRTK As Boolean
    Protected sReader As IO.StreamReader
    Protected sWriter As IO.StreamWriter
    Protected unformattedInput As New ArrayList
    Protected formattedOutput As New ArrayList
    Protected outputSummary As New ProcessSummary
    Protected isAverageFile As New Boolean
    Protected tdxOutput As New ArrayList
    Protected heightFilter As New ArrayList
    Protected firstHeight As Boolean
    Protected heightFilterSize As Integer
    Protected filterPointer As Integer
    Protected inputFileName As String
    Protected inputFilePath As String
    Protected geodetics As Geodetics
    Protected inFDetails As CeeStructures.FileDetails
    Protected inGDetails As CeeStructures.GridDetails
    Protected inSDetails As CeeStructures.SpheroidDetails
    Protected inOSettings As CeeStructures.OutputSettings
    Protected inputHeaderLines As Integer
    Protected outputHeaderLines As Integer

    Protected currentTime As String
    Protected previousTime As String
    Protected firstPosDate As String
    Protected posGroup As New ArrayList
    Protected interDepths As New ArrayList

    Protected bError As Boolean

    Protected hypackRTKExt As String = ".RAW"
    Protected hypackRawFileDate As String
    Protected hypackRawFileNo As Int16
    Protected hypackIntExt As String
    Protected hypackFileName As String
    Protected hypackLogFileName As String
    Protected hypackOutputDir As String
    Protected hypackAbsolutePath As String
    Protected hypackLogAbsolutePath As String
    Protected currentTideValue As Double = 0

    Protected currentLineNo As Long = 0

    Public Sub New(ByVal inputfilepath As String, ByVal inputfilename As String, ByVal outputfiledir As String, _
                   ByVal filedetails As CeeStructures.FileDetails, ByVal griddetails As CeeStructures.GridDetails, _
                   ByVal spheroiddetails As CeeStructures.SpheroidDetails, ByVal outputsettings As CeeStructures.OutputSettings, _
                   ByVal inputfilelist As ArrayList)
        ' A failure here is logged only; bError stays False.
        Try
            bError = False
            firstHeight = True 'Added 20-11-2007
            Me.inputFilePath = inputfilepath
            Me.inputFileName = inputfilename
            hypackOutputDir = outputfiledir
            inFDetails = filedetails
            inGDetails = griddetails
            inSDetails = spheroiddetails
            inOSettings = outputsettings
            unformattedInput.AddRange(inputfilelist)
            inputHeaderLines = getNoOfInputHeaderLines()
            outputHeaderLines = 6 'Used for depth binning
            geodetics = New Geodetics(inSDetails.a, inSDetails.flattening, inGDetails.lon0, inGDetails.lat0, _
                                      inGDetails.cmscale, inGDetails.falseNorthing, inGDetails.falseEasting)
            geodetics.setTransformValues(inSDetails.dx, inSDetails.dy, inSDetails.dz, inSDetails.rx, inSDetails.ry, _
                                         inSDetails.rz, inSDetails.scale)
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.New()")
        End Try
    End Sub

    Public Sub process(ByVal enableRTK As Boolean)
        Try
            selectRTK = enableRTK
            'get data from the bcf file
            hypackRawFileNo = 1
            isAverageFile = False
            extractFileData()
            ' The control gives the number of heights averaged, so heightFilterSize is the highest
            ' filter index.
            heightFilterSize = ceeMain.HeightFilterDepthCtrl.Value - 1
            ' Averaging-mode files produce no output at all.
            If Not isAverageFile Then
                generateHeader()
                tdxOutput.Clear()
                processData()
                ' Trimming applies only to the last file; files closed earlier on a date change or
                ' NEWLINE are written as they stand.
                truncateExtraDepths()
                If formattedOutput.Count > 0 Then
                    convertFileName()
                    convertLogName()
                    setAbsolutePaths()
                    writeFormattedOutput()
                    addRawFileToLog(hypackFileName)
                    formattedOutput.Clear()
                End If
                ' TDX output is written once per call, after the last day's RAW file, and only in
                ' RTK mode, even though processData also fills tdxOutput from TIDE lines when RTK
                ' is off.
                If tdxOutput.Count > 0 AndAlso selectRTK Then
                    writeTDXfile() 'write output to TDX file does not happen till all the pre 0362 files have been processed (assume that the first day has been processed too)
                End If
            End If
        Catch ex As Exception
            MsgBox("Error occured while processing " & inputFileName, MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.process()")
        End Try
    End Sub

    Protected Sub processData()
        Try
            Dim valueArray As New ArrayList 'stores the values in its' respective positions
            Dim firstPos As Boolean = True 'used to define if is the first pos
            Dim thisTime As String = "" 'stores the time for the current pos
            Dim lastTimePart As String = "::" 'stores the value for the time of the previous pos line
            Dim lastPosDate As String = "" 'stores the date of the previous pos line
            Dim currentPosDate As String = "" 'stores the date of the most recent pos line

            currentTime = ""
            previousTime = ""
            If bError Then Exit Sub
            For currentLineNo = inputHeaderLines To unformattedInput.Count - 1 'The lines containing the ECS data
                ' A header is added whenever the buffer is empty, which covers the output that
                ' follows a NEWLINE. process has already called generateHeader, so the first file
                ' does not get a second header.
                If formattedOutput.Count = 0 Then
                    generateHeader()
                End If
                'process data from here
                valueArray = removeBlankValues(Split(unformattedInput(currentLineNo), " "))
                'ensure that each file has data only for one day at a time;
                If valueArray(0) = "POS" Then
                    thisTime = valueArray(3)
                    ' A date change on a POS line closes the current day. Its file and log entry
                    ' are named from the old firstPosDate, and only then is firstPosDate moved to
                    ' the new date; reordering these steps would name the finished file after the
                    ' new day. thisTime holds the date field here.
                    If (lastPosDate <> thisTime) And Not firstPos Then 'reason for this being is that the date is, initially, not yet known when the data is being processed from the ECS
                        convertFileName()
                        convertLogName()
                        setAbsolutePaths()
                        ' The log entry is appended before writeFormattedOutput runs, so it does
                        ' not depend on the answer to the overwrite prompt.
                        addRawFileToLog(hypackFileName)
                        writeFormattedOutput()
                        formattedOutput.Clear()
                        interDepths.Clear()
                        ' getDateFromFile searches from currentLineNo, so the new header takes the
                        ' date of this POS line, not the first date in the input.
                        generateHeader()
                        firstPosDate = valueArray(3) 'set the date to the next day date
                        firstPos = True
                    End If
                    lastPosDate = thisTime
                End If
                'write the pos line
                If valueArray(0) = "POS" Then
                    If firstPos Then 'checks if it is the first pos line or not
                        firstPos = False
                        currentTime = valueArray(2) 'grabs the current time
                        currentPosDate = valueArray(3) 'grabs the current posDate
                        firstPosDate = valueArray(3)
                    Else
                        previousTime = currentTime
                        currentTime = valueArray(2)
                        currentPosDate = valueArray(3)
                        ' Depths gathered since the previous fix are timed and written before this
                        ' fix's own lines, so the EC lines sit between the two POS records they
                        ' belong to.
                        Dim x As Double = calculateTimeDiff(previousTime, currentTime)
                        generateDepthTimes(getSecondsFromMidnight(previousTime), x)
                        outputDepths()
                        interDepths.Clear()
                    End If
                    ' buildFixLine must run before buildRAWline. It loads this position into
                    ' geodetics, and buildRAWline reads latitude, longitude and hemisphere back
                    ' from there.
                    buildFixLine(unformattedInput(currentLineNo))
                    buildQUAline(unformattedInput(currentLineNo))
                    buildRAWline(unformattedInput(currentLineNo))
                    buildGYRline(unformattedInput(currentLineNo))
                    If selectRTK = True Then
                        'determine the time for every second. This will be the minute which has just begun.
                        Dim tideValue As Double = buildTIDLine(unformattedInput(currentLineNo))
                        ' lastTimePart holds ":MM:" of the last entry (Substring(2, 4) of
                        ' "HH:MM:SS"), so one TDX entry is written per minute. The initial "::"
                        ' never matches a time, so the first fix always adds one. Each entry is
                        ' "HH:MM tide date".
                        If currentTime.Contains(lastTimePart) = False Then
                            Dim tempsplit() As String = Split(currentPosDate, "/")
                            ' The first two date fields are swapped so the date suits
                            ' convertDateUS, which reads the month from the first field;
                            ' convertDate reads it from the second.
                            currentPosDate = tempsplit(1) & "/" & tempsplit(0) & "/" & tempsplit(2)
                            tdxOutput.Add(currentTime.Substring(0, 5) & " " & formatter(tideValue, 3, 2) & " " & currentPosDate)
                            lastTimePart = currentTime.Substring(2, 4)
                        End If
                    End If
                    'generate the intermediate depth times
                    'use the depth counting structure to increment the time for every depth entry till a new pos line appears
                    interDepths.Add(extractDepth(valueArray, eMODE.GPSFIX))
                ElseIf valueArray(0) = "DPT" Then
                    interDepths.Add(extractDepth(valueArray, eMODE.DEPTH))
                ElseIf valueArray(0) = "EVENT" Then
                    'write direct output no time calculations are needed
                    formattedOutput.Add("FIX 99 " & formatter(getSecondsFromMidnight(currentTime), 5, 2) & " " & valueArray(1))
                ElseIf valueArray(0) = "TIDE" Then
                    buildTIDLine(unformattedInput(currentLineNo))
                    If selectRTK = False Then
                        'reformat the date
                        If currentTime.Contains(lastTimePart) = False Then
                            Dim tempsplit() As String = Split(currentPosDate, "/")
                            currentPosDate = tempsplit(1) & "/" & tempsplit(0) & "/" & tempsplit(2)
                            tdxOutput.Add(currentTime.Substring(0, 5) & " " & valueArray(1) & " " & currentPosDate)
                            lastTimePart = currentTime.Substring(2, 4)
                        End If
                    End If
                ElseIf valueArray(0) = "NEWLINE" Then
                    'check to see if another file has to be generated because the two dates in the same ascii file
                    'if the date in this line is different from the current date, write the present file out
                    'and start a new file (as well as .tdx, .001 and .log files)
                    convertFileName()
                    convertLogName()
                    setAbsolutePaths()
                    addRawFileToLog(hypackFileName)
                    writeFormattedOutput()
                    formattedOutput.Clear()
                    interDepths.Clear()
                    firstPos = True
                End If
                valueArray.Clear()
            Next
        Catch ex As Exception
            bError = True
            MsgBox("Error processing data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.processData()")
        End Try
    End Sub

    Protected Sub truncateExtraMarks()
        Try
            Dim k As Long 'index for the number of extra lines in the file left after the data processing
            'extra lines in the bcf file - truncate the m57p of there are no following i50 lines
            k = formattedOutput.Count - 1
            If CStr(formattedOutput(k))(0) = "M" Then formattedOutput.RemoveAt(k)
        Catch ex As Exception
            bError = True
            MsgBox("Error truncating depths.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.truncateExtraDepths()")
        End Try
    End Sub

    Protected Sub writeFormattedOutput()
        Try
            Dim index As Long
            ' Once bError is set nothing more is written; it is cleared only in the constructor.
            If bError Then Exit Sub
            If IO.File.Exists(hypackAbsolutePath) Then
                'Display a warning
                Dim result As DialogResult = MessageBox.Show(hypackAbsolutePath & " already exists. " & vbCrLf & _
                    "If you proceed, the file will be overridden." & vbCrLf & _
                    "Do you wish to override the existing version?", "Processed File Exists", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Warning)
                If result = Windows.Forms.DialogResult.No Then
                    summary.addCancelledFile(hypackAbsolutePath)
                    Exit Sub 'Leave the procedure and do not write underlying data
                End If
            End If
            ' Replaces any existing file, reached only when the file is new or the user agreed.
            sWriter = New IO.StreamWriter(hypackAbsolutePath)
            For index = 0 To formattedOutput.Count - 1
                sWriter.WriteLine(formattedOutput(index))
            Next
            summary.addSuccessfulFile(hypackAbsolutePath)
            sWriter.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error writing formatted output file.", MsgBoxStyle.Exclamation)
            summary.addUnsuccessfulFile(hypackAbsolutePath)
            Log.logError(ex, "HypackRTKFormat.writeFormattedOutput()")
        End Try
    End Sub

    Protected Sub writeTDXfile()
        Dim tempFileName As String = Nothing 'used to produce a unique file name - if the file is already being used
        Dim tempSplit As New ArrayList 'used to split the posline to determine the date
        Try
            If bError Then Exit Sub
            tempSplit = removeBlankValues(Split(tdxOutput(0), " "))
            Dim tdxFileNameFn() As String = Split(hypackFileName, "_")
            Dim tdxFileName As String = tdxFileNameFn(0)
            ' The name is the part of hypackFileName before the first "_" plus the date of the
            ' first TDX entry. convertDateUS expects the month first, as processData produces.
            tempFileName = hypackOutputDir & "\" & tdxFileName & "_" & convertDateUS(tempSplit(2))
            'tdxFileName is the name of the original bcf file minus the extension
            'can be changed in the file formatting options
            'append all the TDX file names
            Dim tempIndex As Integer = 0
            Dim appendflag As Boolean
            ' Each clash appends a further suffix to the name built so far: X, X_0, X_0_1 and so
            ' on, for up to 100 tries. If every candidate exists, appendflag stays False and the
            ' entries are appended to the last name without a header.
            While tempIndex <> 100
                If IO.File.Exists(tempFileName & ".TDX") Then
                    tempFileName &= "_" & tempIndex.ToString
                    tempIndex += 1
                    appendflag = False
                Else
                    appendflag = True
                    tempIndex = 100 'exit the loop
                End If
            End While
            tempFileName &= ".TDX"
            ' Append mode: an existing file is extended, and "NewTDXStyle" only heads a file
            ' created here.
            sWriter = New IO.StreamWriter(tempFileName, True)

            If appendflag = True Then 'append a new tdx style header if the file is a new one
                sWriter.WriteLine("NewTDXStyle")
            End If

            Dim i As Long
            For i = 0 To tdxOutput.Count - 1
                sWriter.WriteLine(tdxOutput(i))
            Next
            summary.addSuccessfulFile(tempFileName)
            sWriter.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error writing TDX output file.", MsgBoxStyle.Exclamation)
            summary.addUnsuccessfulFile(tempFileName)
            Log.logError(ex, "HypackRTKFormat.writeTDXfile()")
        End Try
    End Sub

    Protected Sub extractFileData()
        Dim sLine As String
        Try
            If bError Then Exit Sub
            sReader = New IO.StreamReader(inputFilePath)
            sLine = sReader.ReadLine
            ' Only the leading ";" lines are scanned; setting "X" ends the loop once the averaging
            ' marker is found. A file of nothing but ";" lines makes ReadLine return Nothing,
            ' which throws and sets bError.
            While sLine.StartsWith(";")
                If sLine.Contains("AVERAGING MODE DATA") Then
                    isAverageFile = True
                    sLine = "X"
                Else
                    sLine = sReader.ReadLine
                End If
            End While
            sReader.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error extracting " & inputFileName & " file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.extractFileData()")
            If Not sReader Is Nothing Then sReader.Close()
        End Try
    End Sub

    Protected Sub generateHeader()
        Dim sHeaderDetails As String
        Dim sDate As String
        Dim tempSplit() As String
        Dim utcOffset As Int16 'time zone
        Try
            sHeaderDetails = "FTP NEW 2"
            formattedOutput.Add(sHeaderDetails)
            sHeaderDetails = "VER CE" & version
            formattedOutput.Add(sHeaderDetails)
            ' The INF tide comes from the first input line starting with "T"; without one it is
            ' 0.000000.
            sHeaderDetails = "INF """" """" """" """" " & getFirstTideFromFile() & " 0.000000 0.000000"
            formattedOutput.Add(sHeaderDetails)
            sHeaderDetails = "ELL " & geodetics.getTransformValueString1()
            formattedOutput.Add(sHeaderDetails)
            sHeaderDetails = "PRO TME xxxxx " & formatter(inGDetails.cm, 3, 6) & " " & formatter(inGDetails.cmscale, 1, 6) & " 0.000000 0.000000 0.000000 " & formatter(inGDetails.falseEasting, 8, 4) & " " & formatter(inGDetails.falseNorthing, 8, 4)
            formattedOutput.Add(sHeaderDetails)
            sHeaderDetails = "DTM " & geodetics.getTransformValueString2()
            formattedOutput.Add(sHeaderDetails)
            formattedOutput.Add("HVU 1.0000000000 1.0000000000")
            'TND "13:08:02" "07/08/2004" 0
            sDate = getDateFromFile()
            tempSplit = Split(sDate, "/")
            ' The first two date fields are swapped, e.g. "07/08/2004" becomes "08/07/2004".
            sDate = tempSplit(1) & "/" & tempSplit(0) & "/" & tempSplit(2)
            ' Offset in minutes with the sign reversed: +10 hours gives -600.
            utcOffset = CInt(-(CDbl(ceeMain.udUtcOffset.Value) * 60))
            sHeaderDetails = "TND " & getTimeFromFile() & " " & sDate & " " & utcOffset
            formattedOutput.Add(sHeaderDetails)
            'devices
            If selectRTK Then
                sHeaderDetails = "DEV 0 484 ""Evlatec PRO RTK GPS"""
            Else
                sHeaderDetails = "DEV 0 228 ""Evlatec PRO GPS"""
            End If
            formattedOutput.Add(sHeaderDetails)
            sHeaderDetails = "OFF 0 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000"
            formattedOutput.Add(sHeaderDetails)
            ' The header tests echosounders with Contains, while outputDepths and extractDepth
            ' compare exact strings such as "(DUAL)". Any value not matched there as single is
            ' treated as dual and written with two depths.
            If inFDetails.echosounders.Contains("DIS") Then
                'NO Echosounder present - DO NOTHING
            Else
                If inFDetails.echosounders.Contains("DUAL") Or inFDetails.echosounders.Contains("HF + LF") Then
                    sHeaderDetails = "DEV 1 16 ""Echosounder DUAL"""
                Else
                    sHeaderDetails = "DEV 1 16 ""Echosounder SINGLE"""
                End If
                formattedOutput.Add(sHeaderDetails)
                sHeaderDetails = "OFF 1 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000"
                formattedOutput.Add(sHeaderDetails)
            End If
            If inFDetails.hasheave Then
                'Logic here for heave meter and heave gradient
                sHeaderDetails = "DEV 2 512 ""HEAVE METER"""
                formattedOutput.Add(sHeaderDetails)
                sHeaderDetails = "OFF 2 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000"
                formattedOutput.Add(sHeaderDetails)
            End If
            ' In RTK mode the tide comes from GPS heights, so no tide gauge device is declared.
            If (Not selectRTK) AndAlso inFDetails.hasTide Then
                sHeaderDetails = "DEV 3 256 ""TIDE GUAGE"""
                formattedOutput.Add(sHeaderDetails)
                sHeaderDetails = "OFF 3 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000 0.000000"
                formattedOutput.Add(sHeaderDetails)
            End If
            sHeaderDetails = "EOH"
            formattedOutput.Add(sHeaderDetails)
        Catch ex As Exception
            MsgBox("Error creating output header.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.generateHeader()")
        End Try
    End Sub

    Protected Sub buildFixLine(ByVal posline As String)
        Dim sPOSline As String = "POS 0 "
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            If bError Then Exit Sub
            Dim sNS As String
            Dim sEW As String
            sValueArray = removeBlankValues(Split(posline, " "))
            ' Tokens used: 2 time, 5-7 latitude D M S, 8 N/S, 10-12 longitude D M S, 13 E/W, 21
            ' ellipsoid height.
            sNS = sValueArray(8)
            sEW = sValueArray(13)

            ' The result stays in geodetics, where buildRAWline reads it for the same fix.
            With geodetics
                .LatitudeDegrees = sValueArray(5)
                .LatitudeMinutes = sValueArray(6)
                .LatitudeSeconds = sValueArray(7)
                .IsNorth = (sNS = "N")
                .LatitudeToRadians()
                .LongitudeDegrees = CDbl(sValueArray(10))
                .LongitudeMinutes = CDbl(sValueArray(11))
                .LongitudeSeconds = sValueArray(12)
                .IsEast = (sEW = "E")
                .LongitudeToRadians()
                .EllipsoidHeight = sValueArray(21)
                .CalculateTransform()
                .CalculateGrid()
            End With

            sPOSline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 3) & "  "
            sPOSline &= formatter(geodetics.Easting, 8, 3) & " "
            sPOSline &= formatter(geodetics.Northing, 8, 3)

            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output fix line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildFixLine()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    Protected Sub buildQUAline(ByVal posline As String)
        Dim temphdop As String
        Dim hdop As Double
        Dim hdop_index As Integer
        Dim sd As Double
        Dim sPOSline As String = "QUA 0  "
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            If bError Then Exit Sub
            sValueArray = removeBlankValues(Split(posline, " "))
            ' IndexOf returns -1 when a tag is missing, so element 0 ("POS") is read instead and
            ' the conversion to Double fails, setting bError.
            hdop_index = sValueArray.IndexOf("HDP") + 1
            hdop = sValueArray(hdop_index)
            ' The quality value is 10 - HDOP, e.g. an HDOP of 1.2 gives 8.800.
            sd = 10 - hdop
            sPOSline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 3) & " "
            sPOSline &= "4 "
            sPOSline &= formatter(sd, 2, 3) & " "
            sPOSline &= formatter(hdop, 2, 3) & " "
            Dim svs_index As Integer
            Dim svs As Double
            svs_index = sValueArray.IndexOf("SVS") + 1
            svs = sValueArray(svs_index)
            sPOSline &= formatter(svs, 2, 3) & "  "
            temphdop = sValueArray(sValueArray.IndexOf("DIF") + 1)
            temphdop = temphdop.Trim("(")
            temphdop = temphdop.Trim(")")
            ' "?" maps to 1 and a "D" anywhere maps to 2; any other text is written as it stands.
            If temphdop.Contains("?") Then temphdop = "1"
            If temphdop.Contains("D") Then temphdop = "2"
            sPOSline &= temphdop & ".000 "
            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output QUA line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildQUAline()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    Protected Sub buildRAWline(ByVal posline As String)
        'used to initialise the raw line
        Dim sPOSline As String = "RAW 0  "
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            'Variables for Hypack format, lat/lon are as degrees and minutes to 5 DP, time as hours
            Dim latString As String
            Dim lonString As String
            Dim lat As Double
            Dim lon As Double
            Dim sec As Double
            Dim gga_alt As Double
            Dim hrs As Double
            If bError Then Exit Sub
            'remove any blank values from the posline
            sValueArray = removeBlankValues(Split(posline, " "))
            'convert the lat and lon values into format as used in the Hypack files
            latString = ""
            If Not geodetics.IsNorth Then latString = "-"
            latString &= geodetics.LatitudeDegrees
            ' Decimal minutes times 100, appended after the degrees so the text reads DDMM.mmmmm:
            ' 51° 30' 15" gives 30.25 minutes and 3025.00000.
            lat = (geodetics.LatitudeMinutes + geodetics.LatitudeSeconds / 60) * 100
            ' A value below 1000 means fewer than 10 minutes, so the minutes are padded with zeros
            ' to four places: 0.5 minutes gives 0050.00000.
            If lat < 1000 Then
                latString &= "0"
                latString &= formatter(lat, 3, 5).Replace(" ", "0")
            Else
                latString &= formatter(lat, 4, 5)
            End If
            lonString = ""
            If Not geodetics.IsEast Then lonString = "-"
            lonString &= geodetics.LongitudeDegrees
            lon = (geodetics.LongitudeMinutes + geodetics.LongitudeSeconds / 60) * 100
            If lon < 1000 Then
                lonString &= "0"
                lonString &= formatter(lon, 3, 5).Replace(" ", "0")
            Else
                lonString &= formatter(lon, 4, 5)
            End If
            'calculate hrs
            sec = getSecondsFromMidnight(sValueArray(2))
            sPOSline &= formatter(sec, 5, 3) & " "
            sPOSline &= "4 "
            sPOSline &= latString & " "
            sPOSline &= lonString & " "
            gga_alt = sValueArray(sValueArray.IndexOf("HGT") + 1)
            'Mapsite requires that RTK lines must add the geoid separation value onto the GGA_ALT
            If posline.Contains("SEP") Then gga_alt += sValueArray(sValueArray.IndexOf("SEP") + 1)
            sPOSline &= formatter(gga_alt, 5, 5) & " "
            Dim timeString As String
            Dim utcOffset As Double
            Dim totalTime As Double
            Dim hrsString As String
            Dim tempSplit() As String
            utcOffset = ceeMain.udUtcOffset.Value
            ' Local seconds to UTC: with an offset of 10 h, 47282.5 s becomes 11282.5 s. Results
            ' of 86400 or more, or below 0, are wrapped into the day.
            totalTime = sec - utcOffset * 3600
            If totalTime >= 86400 Then
                totalTime -= 86400
            ElseIf totalTime < 0 Then
                totalTime += 86400
            End If
            ' Builds H, MM and SS.sssss with no padding on the hours: 11282.5 s gives 3 h, 08 min
            ' and 2.5 s, written as "30802.50000".
            hrs = Math.Floor(totalTime / 3600)
            Dim mins As Double = Math.Floor((totalTime - hrs * 3600) / 60)
            timeString = hrs & mins.ToString("00")
            hrsString = formatter(totalTime - hrs * 3600 - mins * 60, 1, 5)

            tempSplit = Split(hrsString, ".")
            ' Seconds below 10 get a leading 0, keeping two digits before the decimal point.
            If tempSplit(0).Length < 2 Then timeString &= "0"
            timeString &= hrsString
            sPOSline &= timeString

            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output RAW line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildRAWline()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    Protected Sub buildGYRline(ByVal posline As String)
        Dim sPOSline As String = "GYR 0  "
        Dim heading As Double
        Dim heading_str As String
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            If bError Then Exit Sub
            sValueArray = removeBlankValues(Split(posline, " "))
            heading_str = sValueArray(sValueArray.IndexOf("HDG") + 1)
            heading = CDbl(heading_str)
            sPOSline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 3) & " "
            sPOSline &= formatter(heading, 3, 3) & " "
            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output GYR line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildGYRline()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    Protected Sub buildFIX99line(ByVal posline As String)
        Dim sPOSline As String = "FIX 99 " 'used to initialise the intermediate fix line
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            If bError Then Exit Sub
            sValueArray = removeBlankValues(Split(posline, " "))
            sPOSline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 2) & " "
            sPOSline += sValueArray(1)
            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output FIX line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildFIXline()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    Protected Sub buildHCPline(ByVal posline As String)
        Dim sPOSline As String = "HCP 2  " 'used to initialise the heave and compass pitch line
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Try
            If bError Then Exit Sub
            sValueArray = removeBlankValues(Split(posline, " "))
            Dim tssstring As String = sValueArray(sValueArray.IndexOf("TSS") + 1)
            Dim tss As Double = CDbl(tssstring)
            sPOSline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 3) & "  "
            sPOSline &= formatter(tss, 3, 3) & " "
            sPOSline += "0 0"
            formattedOutput.Add(sPOSline)
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output HCP line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildHCPline()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
    End Sub

    'This function also create the tidal data
    Protected Function buildTIDLine(ByVal posline As String) As Double
        ' Writes a TID line and returns the tide: from HGT for POS lines (TID 0), from the value
        ' field for TIDE lines (TID 3).
        Dim sTIDline As String
        Dim sValueArray As New ArrayList 'used to store values in the pos line that is extracted from the ceecoord file
        Dim currentTideValue As Double
        Dim sum As Double
        Try
            If bError Then Return -1
            sValueArray = removeBlankValues(Split(posline, " "))
            If sValueArray(0) = "POS" Then
                sTIDline = "TID 0  "
            Else
                sTIDline = "TID 3  "
            End If
            If sValueArray(0) = "POS" Then
                sTIDline &= formatter(getSecondsFromMidnight(sValueArray(2)), 5, 3) & " "
                ' Tide is the antenna height minus the HGT value, e.g. 2.000 - 1.250 = 0.750.
                currentTideValue = inGDetails.antennaHeight - sValueArray(sValueArray.IndexOf("HGT") + 1)
                ' Moving average of tide values over heightFilterSize + 1 slots. With the control
                ' at 5, heightFilterSize is 4 and five values are averaged. A size of 0 or less
                ' skips the filter and the raw value is used.
                If heightFilterSize > 0 Then
                    ' The first value fills every slot, so the average starts at that value
                    ' instead of being pulled toward zero by empty slots; that first value is
                    ' returned unfiltered. The filter and firstHeight are not reset by process, so
                    ' their state carries over between calls on the same instance.
                    If firstHeight Then 'reason is to prevent the first few height values from being too different, thus skewing the average(could be greater than 3 times the size of the heavy)
                        'Need to populate the filter 
                        'case where the tide is added and is the first value-in which case everything is zero
                        'populate the array to the maximum size with waterlevels
                        For pointer = 0 To heightFilterSize
                            heightFilter.Add(currentTideValue)
                        Next
                        'Values of filterpointer start from zero and increase
                        firstHeight = False
                        filterPointer = 0
                    Else
                        'The first value would be at the array
                        heightFilter.Item(filterPointer) = currentTideValue
                        If filterPointer >= heightFilterSize Then
                            filterPointer = 0
                        Else
                            filterPointer += 1
                        End If
                        'Average out the values and display the value
                        sum = 0
                        For pointer = 0 To heightFilterSize
                            sum += heightFilter(pointer)
                        Next
                        currentTideValue = sum / (heightFilterSize + 1)
                    End If
                End If
            Else
                ' TIDE lines carry no time of their own, so the TID 3 line takes the time of the
                ' most recent POS line.
                sTIDline &= formatter(getSecondsFromMidnight(currentTime), 5, 3) & " "
                currentTideValue = sValueArray(1)
            End If
            ' Only TIDE lines update the field used by outputDepths; tides from POS lines go to
            ' TID lines and the TDX list but never into depth values. The local variable shadows
            ' the field, hence Me.
            If sValueArray(0) <> "POS" Then
                Me.currentTideValue = currentTideValue
            End If
            sTIDline &= formatter(currentTideValue, 5, 3)
            formattedOutput.Add(sTIDline)
            Return currentTideValue
        Catch ex As Exception
            bError = True
            MsgBox("Error creating output TID line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.buildTIDLine()")
        Finally
            If Not sValueArray Is Nothing Then
                sValueArray.Clear()
                sValueArray = Nothing
            End If
        End Try
        Return currentTideValue
    End Function


    Protected Sub truncateExtraDepths()
        'used to truncate m57p lines from the file with no limiting depth values
        Try
            Dim m As Long 'index for the number of extra lines in the file left after the data processing
            'extra lines in the bcf file
            m = formattedOutput.Count - 1
            ' Trailing lines are dropped until the last line starts with "P". The last fix has no
            ' following POS, so its buffered depths are never written, and every line after its
            ' POS line is removed. With no POS line at all, removal goes down to the "PRO" header
            ' line; an empty buffer throws and sets bError.
            While CStr(formattedOutput(m))(0) <> "P"
                formattedOutput.RemoveAt(m)
                m = formattedOutput.Count - 1
            End While
        Catch ex As Exception
            bError = True
            MsgBox("Error truncating depths.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.truncateExtraDepths()")
        End Try
    End Sub

    Protected Function calculateTimeDiff(ByVal prevtime As String, ByVal currtime As String) As Double
        Try
            Dim dTminus1 As Double
            Dim dT As Double
            'Carry out the sum
            dTminus1 = getSecondsFromMidnight(prevtime)
            dT = getSecondsFromMidnight(currtime)
            calculateTimeDiff = dT - dTminus1
        Catch ex As Exception
            MsgBox("Error calculating time difference.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.calculateTimeDiff()")
            Return 0
        End Try
    End Function

    Protected Function getFirstTideFromFile() As String
        Dim sValueArray As New ArrayList
        Dim index As Integer
        For index = 0 To unformattedInput.Count - 1
            If CStr(unformattedInput(index)).StartsWith("T") Then
                sValueArray = Globals.removeBlankValues(Split(unformattedInput(index), " "))
                Exit For
            End If
        Next
        If sValueArray.Count > 1 Then
            getFirstTideFromFile = formatter(sValueArray(1), 3, 6)
        Else
            getFirstTideFromFile = "0.000000"
        End If
    End Function

    Protected Function getTimeFromFile() As String
        Dim sValueArray As New ArrayList
        Dim index As Integer
        ' Like getDateFromFile, the search starts at currentLineNo, so each file takes its own
        ' start time.
        For index = currentLineNo To unformattedInput.Count - 1
            ' Any line starting with "P" counts. If there is none, sValueArray is empty and
            ' reading index 2 throws, which generateHeader catches.
            If CStr(unformattedInput(index)).StartsWith("P") Then
                sValueArray = Globals.removeBlankValues(Split(unformattedInput(index), " "))
                Exit For
            End If
        Next
        getTimeFromFile = sValueArray(2)
    End Function

    Protected Function getDateFromFile() As String
        Dim sValueArray As New ArrayList
        Dim index As Integer
        ' Starting at currentLineNo makes a header built after a day change take the date of the
        ' line that triggered it.
        For index = currentLineNo To unformattedInput.Count - 1 '00362_038.RAW File does not have the date at the very start
            If CStr(unformattedInput(index)).StartsWith("P") Then
                sValueArray = Globals.removeBlankValues(Split(unformattedInput(index), " "))
                Exit For
            End If
        Next
        getDateFromFile = sValueArray(3)
    End Function

    Protected Function getNoOfInputHeaderLines() As Integer
        Dim sInputLine As String
        Dim inputlines As Integer = 0
        For index As Integer = 0 To unformattedInput.Count - 1
            sInputLine = unformattedInput(index)
            ' processData starts reading data after these leading ";" lines.
            If Not sInputLine.StartsWith(";") Then
                Exit For
            End If
            inputlines += 1
        Next
        Return inputlines
    End Function

    ''' <summary>
    ''' Spreads the depths buffered between two fixes evenly, starting at the earlier fix time. With
    ''' fixes at 100.0 s and 101.0 s and four depths, the times are 100.00, 100.25, 100.50 and
    ''' 100.75. The first entry is the depth carried on the earlier POS line itself.
    ''' </summary>
    Protected Sub generateDepthTimes(ByVal initialtime As Double, ByVal timediff As Double)
        'generate the intermediate depth times
        'use the depth counting structure to increment the time for every depth entry till a new pos line appears
        Dim tmpArray As New ArrayList
        Dim thisDepth As Depth
        Dim timeInterval As Double
        Dim tempTime As Double
        Try
            timeInterval = timediff / interDepths.Count
            tempTime = initialtime
            For i = 0 To interDepths.Count - 1
                thisDepth = interDepths.Item(i)
                thisDepth.time = tempTime
                tempTime += timeInterval
                tmpArray.Add(thisDepth)
            Next
            interDepths.Clear()
            interDepths.AddRange(tmpArray)
        Catch ex As Exception
            MsgBox("Error generating intermediate depth times.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.generateDepthTimes()")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one EC line per buffered depth, EC2 for dual and EC1 otherwise, plus a matching HCP
    ''' heave line when a heave meter is present.
    ''' </summary>
    Protected Sub outputDepths()
        Dim sL58 As String = ""
        Dim iIndex As Int64
        Dim thisDepth As Depth
        Dim heave As Double = 0
        Try
            If Not inFDetails.echosounders = "DISABLED" Then
                For iIndex = 0 To interDepths.Count - 1
                    thisDepth = interDepths.Item(iIndex)
                    'write out the L58 line
                    'Only output the heave if the MBDR string has hz data
                    If inFDetails.echosounders = "(HF + LF)" Or inFDetails.echosounders = "(DUAL)" Then
                        sL58 = "EC2 1  "
                    Else
                        sL58 = "EC1 1  "
                    End If
                    If inFDetails.hasheave Then
                        heave = thisDepth.heave
                    Else
                        heave = 0.0
                    End If
                    sL58 &= formatter(thisDepth.time, 5, 3) & " "
                    'If HF Only, LF Only or Single - Only one value is displayed
                    If inFDetails.echosounders = "(HF Only)" Or _
                            inFDetails.echosounders = "(LF Only)" Or _
                            inFDetails.echosounders = "(SINGLE)" Then
                        ' Written depth = depth + heave + last TIDE value, e.g. 12.340 + (-0.200)
                        ' + 0.750 = 12.890. Heave counts as zero when hasheave is False.
                        sL58 &= formatter(thisDepth.depth1 + heave + Me.currentTideValue, 5, 3)
                    Else
                        sL58 &= formatter(thisDepth.depth1 + heave + Me.currentTideValue, 5, 3) & " " & formatter(thisDepth.depth2 + heave + currentTideValue, 5, 3)
                    End If
                    formattedOutput.Add(sL58)
                    If inFDetails.hasheave Then
                        'output the HCP line if the heave meter is enabled
                        'HCP 2  37064.720  -0.203 0.000   000.000   0
                        sL58 = "HCP 2  " & formatter(thisDepth.time, 5, 3) & " "
                        sL58 &= formatter(thisDepth.heave, 3, 3) & " 0 0"
                        formattedOutput.Add(sL58)
                    End If
                    sL58 = ""
                Next
            End If
        Catch ex As Exception
            MsgBox("Error outputting depth line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "HypackRTKFormat.outputDepths()")
        End Try
    End Sub

    Protected Function extractDepth(ByVal values As ArrayList, ByVal mode As eMODE) As Depth
        Dim tempDepth As New Depth
        'used to calculate the offset of the value array index
        Dim indexOffset As Integer
        Try
            ' With the echo sounder disabled the Depth comes back all zero. An exception also
            ' yields a zeroed Depth, since the function then returns the structure's default
            ' value.
            If Not inFDetails.echosounders = "DISABLED" Then
                'deal with the case of zero depth values(likely - except in the case where there is a se
                If values.Contains("SEP") Then
                    ' On POS lines a SEP tag and its value shift the depth fields two places, from
                    ' index 23 to 25.
                    indexOffset = 25
                Else
                    indexOffset = 23
                End If
                'case HF ONLY or LF ONLY or SINGLE-360 Single Depth ONLY
                If inFDetails.echosounders = "(HF Only)" Or _
                        inFDetails.echosounders = "(LF Only)" Or _
                        inFDetails.echosounders = "(SINGLE)" Then
                    ' DPT lines carry depths from index 1, followed by heave. On POS lines heave
                    ' sits two places after the first depth for single frequency and three places
                    ' after it for dual.
                    If mode = eMODE.DEPTH Then
                        With tempDepth
                            .depth1 = CDbl(values(1))
                            If inFDetails.hasheave Then
                                .heave = CDbl(values(2))
                            End If
                        End With
                    Else
                        With tempDepth
                            .depth1 = CDbl(values(indexOffset))
                            If inFDetails.hasheave Then
                                .heave = CDbl(values(indexOffset + 2))
                            End If
                        End With
                    End If

                    'case DUAL or HF + LF
                Else
                    If mode = eMODE.DEPTH Then 'case 'DPT'
                        With tempDepth
                            .depth1 = CDbl(values(1))
                            .depth2 = CDbl(values(2))
                            If inFDetails.hasheave Then
                                .heave = CDbl(values(3))
                            End If
                        End With
                    Else 'case POS
                        With tempDepth
                            .depth1 = CDbl(values(indexOffset))
                            .depth2 = CDbl(values(indexOffset + 1))

                            If inFDetails.hasheave Then
                                .heave = CDbl(values(indexOffset + 3))
                            End If
                        End With
                    End If
                End If
            End If
            Return tempDepth
        Catch ex As Exception
            Log.logError(ex, "HypackFormat.extractDepth(ArrayList)")
        End Try
    End Function

    'Use an index counter to remove any blank spaces from a string
    Protected Function removeBlankValues(ByVal values() As String) As ArrayList
        Dim TmpArray As New ArrayList 'Array which stores data temporarily
        Dim index As Int32 'Used during the loop
        Try
            ' Split on a single space leaves empty entries for runs of spaces; dropping them makes
            ' token indices independent of column padding.
            For index = 0 To values.Length - 1
                If values(index) <> "" Then
                    TmpArray.Add(values(index))
                End If
            Next
            Return TmpArray
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.removeBlankValues()")
        End Try
    End Function

    Protected Sub convertFileName()
        Dim bcfextindex As Int16
        Dim tempfileDate As String
        Dim tempFileNoString As String
        Try
            bcfextindex = inputFileName.IndexOf(".")
            tempfileDate = convertDate(firstPosDate) 'call the function to convert the date format
            If StrComp(tempfileDate, hypackRawFileDate) Then
                'Case new dates: numbering starts again from 1
                hypackRawFileNo = 1
                hypackRawFileDate = tempfileDate
            Else
                'date here is the same: the next number
                hypackRawFileNo += 1
            End If
            'Concatenate the filedate and sequence no.
            If hypackRawFileNo < 10 Then
                tempFileNoString = "0"
            Else
                tempFileNoString = ""
            End If
            tempFileNoString &= hypackRawFileNo
            'Calculate bcfext index
            bcfextindex = inputFileName.LastIndexOf(".")
            ' Layout: input name up to its last "." + "_" + date + "_" + number + ".RAW", e.g.
            ' "SURVEY.BCF" on 07/08/2004 with number 1 gives "SURVEY_07AUG2004_01.RAW".
            hypackFileName = inputFileName.Substring(0, bcfextindex) & "_" & tempfileDate & "_" & tempFileNoString & hypackRTKExt
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.convertFileName()")
        End Try
    End Sub

    'Produce the log file name
    Protected Sub convertLogName()
        Dim tempfiledate As String
        Dim bcfextindex As Int16
        Try
            tempfiledate = convertDate(firstPosDate)
            'calculate bcfext index
            bcfextindex = inputFileName.LastIndexOf(".")
            ' The log name carries only the date, so every RAW file of one day is listed in the
            ' same log.
            hypackLogFileName = inputFileName.Substring(0, bcfextindex) & "_" & tempfiledate & ".LOG"
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.convertLogName()")
        End Try
    End Sub

    Protected Function checkForExistingLogFile() As Boolean
        Try
            If bError Then Return False
            If IO.File.Exists(hypackLogAbsolutePath) Then
                'Display a warning
                Dim result As DialogResult = MessageBox.Show(hypackLogAbsolutePath & " already exists. " & vbCrLf & _
                    "If you proceed, the file will be overwritten." & vbCrLf & _
                    "Do you wish to overwrite the existing file?", "Log File Exists", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Warning)
                If result = Windows.Forms.DialogResult.No Then
                    summary.addCancelledFile(hypackLogAbsolutePath)
                    Return False 'Leave the procedure and do not write underlying data
                End If
            End If
            summary.addSuccessfulFile(hypackLogAbsolutePath)
            Return True
        Catch ex As Exception
            bError = True
            MsgBox("Error checking for pre-existing .LOG file.", MsgBoxStyle.Exclamation)
            summary.addUnsuccessfulFile(hypackLogAbsolutePath)
            Log.logError(ex, "HypackRTKFormat.checkForExistingLogFile()")
            Return False
        End Try
    End Function

    Protected Sub addRawFileToLog(ByVal rawFile As String)
        Try
            If bError Then Exit Sub
            ' Append mode: the log keeps growing across runs while the file exists.
            sWriter = New IO.StreamWriter(hypackLogAbsolutePath, True)
            sWriter.WriteLine(rawFile)
            sWriter.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error writing formatted output file.", MsgBoxStyle.Exclamation)
            summary.addUnsuccessfulFile(hypackAbsolutePath)
            Log.logError(ex, "HypackRTKFormat.writeFormattedOutput()")
        End Try
    End Sub

    Protected Sub setAbsolutePaths()
        hypackAbsolutePath = hypackOutputDir & "\" & hypackFileName
        hypackLogAbsolutePath = hypackOutputDir & "\" & hypackLogFileName
    End Sub

    Protected Function convertDate(ByVal indate As String) As String
        Dim tempmonth As Integer
        Dim tempfmonth As String
        Dim tempsplit() As String
        Dim tempDelimiter As String = "/"
        Dim numMonths(11) As String
        numMonths(0) = "JAN"
        numMonths(1) = "FEB"
        numMonths(2) = "MAR"
        numMonths(3) = "APR"
        numMonths(4) = "MAY"
        numMonths(5) = "JUN"
        numMonths(6) = "JUL"
        numMonths(7) = "AUG"
        numMonths(8) = "SEP"
        numMonths(9) = "OCT"
        numMonths(10) = "NOV"
        numMonths(11) = "DEC"
        Try
            tempsplit = Split(indate, tempDelimiter) ' Split returns an array containing the year, month and day
            ' The second field is the month: "07/08/2004" gives "07AUG2004". A month outside 1-12
            ' throws, and "Error!" is returned and becomes part of the file name.
            tempmonth = tempsplit(1) 'This value contains the month
            tempsplit(1) = numMonths(tempmonth - 1) 'the array is modified here, with the 'month' field containing the display month
            tempfmonth = tempsplit(0) & tempsplit(1) & tempsplit(2)
            Return tempfmonth
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.convertDate()")
            Return "Error!"
        End Try
    End Function

    Protected Function convertDateUS(ByVal indate As String) As String
        Dim tempmonth As Integer
        Dim tempfmonth As String
        Dim tempsplit() As String
        Dim tempDelimiter As String = "/"
        Dim numMonths(11) As String
        numMonths(0) = "JAN"
        numMonths(1) = "FEB"
        numMonths(2) = "MAR"
        numMonths(3) = "APR"
        numMonths(4) = "MAY"
        numMonths(5) = "JUN"
        numMonths(6) = "JUL"
        numMonths(7) = "AUG"
        numMonths(8) = "SEP"
        numMonths(9) = "OCT"
        numMonths(10) = "NOV"
        numMonths(11) = "DEC"
        Try
            tempsplit = Split(indate, tempDelimiter) ' Split returns an array containing the month, day and year
            ' The first field is the month: "08/07/2004" gives "07AUG2004".
            tempmonth = tempsplit(0) 'This value contains the month
            tempsplit(0) = numMonths(tempmonth - 1) 'the array is modified here, with the 'month' field containing the display month
            tempfmonth = tempsplit(1) & tempsplit(0) & tempsplit(2)
            Return tempfmonth
        Catch ex As Exception
            Log.logError(ex, "HypackRTKFormat.convertDateUS()")
            Return "Error!"
        End Try
    End Function

End Class
