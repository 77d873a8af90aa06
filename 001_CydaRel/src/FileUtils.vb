' Loads a text file of ';' header lines and 'P' position lines into memory, reads settings such as
' file date, echosounder mode, drafts, velocity, tide and heave plus the first position, and
' drives conversion to an output format. Either public constructor reads the whole file into
' alFile at once, so every later call works on that in-memory list rather than the disk.
' extractHeaderDetails fills StcDetails and the first latitude and longitude, which callers read
' through the read-only properties. createOutputFile then runs Analyse over alFile, replaces its
' contents with the analysed lines and passes them to an Evlatec or HYPACK writer. Errors are
' caught in each method, shown in a message box and logged, and Functions that never set a result
' give their type's default value.
Imports CydaRel.CeeStructures
Imports System
Imports System.Collections
Imports System.IO

Public Class FileUtils
    'longitude of first longitude
    Private firstLongitude As Longitude
    'latitude of first latitude
    Private firstLatitude As Latitude
    'Store all the lines in the file in alFile ArryList
    Private alFile As ArrayList = New ArrayList
    'Values and utilities required for lat-long conversions
    Private geodeticsUtils As Geodetics
    Private headerchar As String = ";"
    Private datapointline As String = "POS"
    Private depthline As String = "DPT"
    Private firstdatapoint As String
    'total number of lines in file
    Private lNoOfDataPoints As Long
    'multiple usage
    Private sReader As StreamReader
    'used to output to another file
    Private sWriter As StreamWriter
    ''' <summary>
    ''' Filled field by field by extractHeaderDetails; its datapoints count is added to on each run
    ''' of that method and is not reset between runs.
    ''' </summary>
    Private StcDetails As FileDetails
    Private outputSettings As OutputSettings

    ''' <summary>
    ''' When True, createOutputFile writes into a day-stamped subfolder of sOutputDir; the
    ''' two-argument constructor leaves it False.
    ''' </summary>
    Private isJulianDate As Boolean
    'output directory
    Private sOutputDir As String
    'the absolute file path of the input file
    Private sAbsolutePath As String
    'the file name of the current working file
    Private sFileName As String
    Private sFilePath As String

    ''' <summary>
    ''' Private so that an instance always has a file name and directory and has its lines loaded.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Leaves sOutputDir unset and isJulianDate False, so createOutputFile on such an instance
    ''' passes Nothing as the output directory to the writers.
    ''' </summary>
    Public Sub New(ByVal filename As String, ByVal directory As String)
        sFileName = filename
        sFilePath = directory & "\"
        'Convert the file into an ArrayList
        sAbsolutePath = directory & "\" & filename
        ' Reading happens inside the constructor; a missing or unreadable file leaves alFile empty
        ' or partial, with the error already shown.
        convertFileToList()
    End Sub
    Public Sub New(ByVal filename As String, ByVal directory As String, ByVal outputdir As String, ByVal juliandate As Boolean)
        sFileName = filename
        sFilePath = directory & "\"
        sOutputDir = outputdir
        isJulianDate = juliandate
        'Convert the file into an ArrayList
        sAbsolutePath = directory & "\" & filename
        convertFileToList()
    End Sub

    ''' <summary>
    ''' Order matters: the Julian folder is made first so sOutputDir already includes it when the
    ''' writers are built, and Analyse runs before dispatch because the writers get the analysed
    ''' list, not the raw one. format must match "Evlatec", "HYPACK" or "HYPACK RTK" exactly, case
    ''' included; any other value runs the analysis but writes nothing.
    ''' </summary>
    Public Sub createOutputFile(ByVal format As String, ByVal filedetails As FileDetails, ByVal griddetails As GridDetails, ByVal spheroiddetails As SpheroidDetails, ByVal outputsettings As OutputSettings)
        Try
            If isJulianDate Then
                createJulianFolder()
            End If
            Dim analysis As Analyse = New Analyse(alFile, filedetails, sFileName)
            analysis.performAnalysis()
            ' Errors from the analysis are only recorded in the global summary; they do not stop
            ' the output from being written.
            If analysis.FileErrorList.Count > 0 Then
                Globals.summary.addErrorSummary(sFileName, analysis.FileErrorList)
            End If
            ' Clear then AddRange keeps the same alFile object while swapping its contents, so the
            ' writers below see only the analysed lines.
            alFile.Clear()
            alFile.AddRange(analysis.FileList)
            If (format = "Evlatec") Then
                Dim evlatec As EvlatecFormat = New EvlatecFormat(sAbsolutePath, sFileName, sOutputDir, filedetails, griddetails, spheroiddetails, outputsettings, alFile)
                evlatec.process()
            ElseIf format = "HYPACK" Then
                Dim hypackrtk As HypackRTKFormat = New HypackRTKFormat(sAbsolutePath, sFileName, sOutputDir, filedetails, griddetails, spheroiddetails, outputsettings, alFile)
                ' Both HYPACK modes use the same writer class; the Boolean passed to process
                ' selects RTK handling, False here and True for "HYPACK RTK".
                hypackrtk.process(False)
            ElseIf format = "HYPACK RTK" Then
                Dim hypackrtk As HypackRTKFormat = New HypackRTKFormat(sAbsolutePath, sFileName, sOutputDir, filedetails, griddetails, spheroiddetails, outputsettings, alFile)
                hypackrtk.process(True)
            End If
            analysis = Nothing
        Catch New_Exception As Exception
            MsgBox("Error creating output file format.", MsgBoxStyle.Exclamation)
            Log.logError(New_Exception, "FileUtils.createOutputFile()")
        End Try
    End Sub
    ''' <summary>
    ''' Loads every line into alFile. A read failure is reported and logged, and alFile keeps only
    ''' the lines read before the failure.
    ''' </summary>
    Protected Sub convertFileToList()
        'Convert the file into an ArrayList
        Try
            sReader = New StreamReader(sAbsolutePath)
            Dim data As String
            data = sReader.ReadLine()
            ' ReadLine returns Nothing at the end of the stream, which ends the loop; empty lines
            ' come back as "" and are kept.
            While (Not data Is Nothing)
                alFile.Add(data)
                data = sReader.ReadLine()
            End While
            sReader.Close()
        Catch exp As Exception
            MsgBox("Error extracting " & sFileName & " file data.", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.convertFileToList()")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a folder name from the last two digits of the year followed by the zero-padded
    ''' three-digit day of year, creates it under sOutputDir and points sOutputDir at it. sOutputDir
    ''' is changed in place, so each call nests one more such folder. Nothing is assigned to the
    ''' function result, so callers get Nothing.
    ''' </summary>
    Private Function createJulianFolder() As String
        Dim julianDate As String
        Dim lastTwoDigitsYear As String
        Try
            julianDate = System.DateTime.Now.DayOfYear
            ' Pads to three digits: day 7 becomes "07" and then, being at most 9, "007"; day 45
            ' becomes "045"; day 200 is left as is.
            If (CType(julianDate, Integer) <= 99) Then
                julianDate = "0" & julianDate
                If (CType(julianDate, Integer) <= 9) Then
                    julianDate = "0" & julianDate
                End If
            End If
            ' Substring(2) of a four-digit year keeps its last two digits.
            lastTwoDigitsYear = (System.DateTime.Now.Year).ToString.Substring(2)
            sOutputDir = sOutputDir & "\" & lastTwoDigitsYear & julianDate
            ' CreateDirectory does nothing if the folder already exists, so repeated runs on one
            ' day share the folder.
            Directory.CreateDirectory(sOutputDir)
        Catch exp As Exception
            Log.logError(exp, "FileUtils.createOutputFile()")
        End Try
    End Function
    ''' <summary>
    ''' Walks every line once. Header lines are numbered by nHCounter in the order they appear, and
    ''' only slots 1 and 6 to 11 are read; blank lines are skipped and not counted. Lines that start
    ''' with 'P' but not ';' count as data points, and only the first of them is parsed for
    ''' position.
    ''' </summary>
    Public Sub extractHeaderDetails()
        Dim nHCounter As Integer = 0
        Dim currentLine As String
        Dim hasDraft As Boolean = True
        Dim isFirstDataPoint As Boolean = True
        Dim hasCorrectDraftOrder As Boolean = True
        Dim lngCounter As Long = 0
        Try
            For lngCounter = 0 To alFile.Count - 1
                currentLine = alFile(lngCounter)
                If currentLine.Trim.Length > 0 Then
                    If currentLine.StartsWith(";") Then 'if line starts with header characters
                        nHCounter = nHCounter + 1
                        ' Slot 7 must be read before 8, 9 and 11, since the hasDraft and
                        ' hasCorrectDraftOrder values set there decide how those slots are
                        ' handled.
                        Select Case nHCounter
                            'if currentLine is the first header line:
                            Case 1
                                ' An averaging file carries no date on its first line, so filedate
                                ' is left empty instead of taking the last 10 characters.
                                If currentLine.Contains(": AVERAGING") Then
                                    StcDetails.isAvgFile = True
                                    StcDetails.filedate = ""
                                Else
                                    StcDetails.filedate = extractFileDate(currentLine)
                                End If
                            Case 6
                                If currentLine.Contains("RTK") Then
                                    StcDetails.hasRTK = True
                                Else
                                    StcDetails.hasRTK = False
                                End If
                            Case 7
                                'If currentLine is the first parameter line:
                                StcDetails.echosounders = extractEchosounders(currentLine)
                                ' hasDraft goes False only for "DISABLED"; the three recognised
                                ' strings match the forms built by extractEchosounders, and any
                                ' other value marks the draft order as unrecognised.
                                If StcDetails.echosounders = "DISABLED" Then
                                    hasDraft = False
                                    StcDetails.draftA = "N/A"
                                    StcDetails.draftB = "N/A"
                                ElseIf StcDetails.echosounders = "(HF + LF)" Or StcDetails.echosounders = "(LF Only)" Or StcDetails.echosounders = "(HF Only)" Then
                                    hasCorrectDraftOrder = True
                                Else
                                    hasCorrectDraftOrder = False
                                End If
                            Case 8
                                'If currentLine is the first vessel line:
                                If hasDraft And hasCorrectDraftOrder Then
                                    If StcDetails.echosounders = "(HF + LF)" Then
                                        StcDetails.draftA = extractDrafts(currentLine, "A")
                                        StcDetails.draftB = extractDrafts(currentLine, "B")
                                    ElseIf StcDetails.echosounders = "(HF Only)" Then
                                        StcDetails.draftA = extractDrafts(currentLine, "A")
                                        StcDetails.draftB = "0cm"
                                    Else
                                        StcDetails.draftA = "0cm"
                                        StcDetails.draftB = extractDrafts(currentLine, "B")
                                    End If

                                Else
                                    ' An unrecognised echosounder string gives "0cm" for both
                                    ' drafts, while "DISABLED" gives "N/A".
                                    If Not hasCorrectDraftOrder Then
                                        StcDetails.draftA = "0cm"
                                        StcDetails.draftB = "0cm"
                                    Else
                                        StcDetails.draftA = "N/A"
                                        StcDetails.draftB = "N/A"
                                    End If

                                End If
                            Case 9
                                If currentLine.Contains("Velocity") Then
                                    If hasDraft And hasCorrectDraftOrder Then
                                        StcDetails.accvel = extractAccVel(currentLine)
                                    Else
                                        StcDetails.accvel = "DISABLED"
                                    End If
                                Else
                                    ' Stepping the counter back makes the next header line be
                                    ' tried as slot 9 again, so slots 10 and 11 are only reached
                                    ' once a line containing "Velocity" has been seen.
                                    nHCounter = nHCounter - 1
                                End If
                            Case 10
                                If currentLine.Contains("Dis") Then
                                    StcDetails.hasTide = False
                                Else
                                    StcDetails.hasTide = True
                                End If

                            Case 11
                                'if currentLine is the heave line:
                                If hasDraft And hasCorrectDraftOrder Then
                                    StcDetails.hasheave = extractHeave(currentLine)
                                End If
                        End Select
                    Else 'if currentLine does not start with ";"
                        ' Only the first character is checked, so any non-header line beginning
                        ' with 'P' counts.
                        If currentLine.StartsWith("P") Then 'check if it starts with POS
                            StcDetails.datapoints = StcDetails.datapoints + 1
                            If isFirstDataPoint Then
                                processLatLon(currentLine)
                                isFirstDataPoint = False
                            End If
                        End If
                    End If

                End If
            Next
        Catch exp As Exception
            MsgBox("Error extracting source file header details.", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractHeaderDetails()")
        End Try
    End Sub
    Public Sub processLatLon(ByVal line As String)
        Try
            ' Each extractor catches its own errors and returns its type's default on failure, so
            ' a malformed first position line leaves default coordinates instead of raising here.
            firstLongitude = extractLongitude(line)
            firstLatitude = extractLatitude(line)
        Catch exp As Exception
            Log.logError(exp, "FileUtils.processLatLon()")
        End Try

    End Sub
    ''' <summary>
    ''' Converts the longitude to signed decimal degrees, east positive, and finds the zone and its
    ''' central meridian for a zone width in degrees, with zones counted from -177 - 1.5 × width.
    ''' With width 6 and 3°0'0" E: quotient = (3 + 186) / 6 = 31.5, zone 31, meridian 31 × 6 - 186 +
    ''' 3 = 3. With 75° W: (-75 + 186) / 6 = 18.5, zone 18, meridian -75.
    ''' </summary>
    Public Shared Function calculateCM(ByVal longitude As Longitude, ByVal zonewidth As Integer) As ZoneDetails
        Dim details As ZoneDetails
        Dim Azimuth As Boolean = True
        Dim cm As Integer
        Dim ZoneWidthCM As Double
        Dim NoOfZones As Integer
        Dim LongitudeValue As Double
        Dim quotient As Double
        Try
            ' Components are taken as absolute values so the sign comes only from isEast, not from
            ' a negative degrees field.
            LongitudeValue = Math.Abs(longitude.degrees) + Math.Abs(longitude.minutes) / 60 + Math.Abs(longitude.seconds) / (60 * 60)
            If Not longitude.isEast Then LongitudeValue = -1 * LongitudeValue
            'Calculate which zone we are dealing with in order to calculate the Central Meridian
            quotient = (LongitudeValue - (-177 - (1.5 * zonewidth))) / zonewidth
            NoOfZones = Math.Truncate(quotient)
            ' This reduces to (zone - 1) × width - 177, so for an integer width the meridian is
            ' already whole before truncation.
            ZoneWidthCM = (NoOfZones * zonewidth) + (-177 - (1.5 * zonewidth)) + zonewidth / 2
            cm = Math.Truncate(ZoneWidthCM)
            details.zoneno = NoOfZones
            details.centralmeridian = cm
            calculateCM = details
        Catch exp As Exception
            MsgBox("Error occurred while calculating central meridian.", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.calculateCM()")
        End Try
    End Function

    ''' <summary>
    ''' Reads the third space-separated word of the heave line; only "ENABLED", in any case, counts
    ''' as on. A line with fewer than three words raises, is reported, and yields False.
    ''' </summary>
    Private Function extractHeave(ByVal line As String) As Boolean
        Dim enabled As Boolean
        Dim words As ArrayList
        Try
            words = Globals.removeBlankValues(Split(line, " "))

            If CType(words.Item(2), String).ToUpper = "ENABLED" Then
                enabled = True
            Else
                enabled = False
            End If

        Catch ex As Exception
            MsgBox("Error occurred while determining whether heave was enabled.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "FileUtils.extractHeave")
        Finally
            words = Nothing
        End Try
        Return enabled
    End Function
    ''' <summary>
    ''' Takes the text between the first "LON" and the first "HDG" and expects four words: degrees,
    ''' minutes, seconds and a hemisphere letter. For "LON 0 7 39.1 W HDG" the words are 0, 7, 39.1
    ''' and W, so isEast is False. If "HDG" is missing, EndChar is -1, the length goes negative and
    ''' Substring throws into the catch.
    ''' </summary>
    Private Function extractLongitude(ByVal line As String) As Longitude
        Dim StartChar, EndChar As Integer
        Dim FPLong As Longitude
        Dim lngstrToPass, sBetween, firstcharLong As String
        Dim CountofChars As Integer = 0
        Dim words() As String, i As Integer
        Dim listofwords As ArrayList
        Try
            listofwords = New ArrayList
            sBetween = "LON"
            lngstrToPass = "HDG"
            StartChar = line.IndexOf(sBetween) + sBetween.Length
            EndChar = line.IndexOf(lngstrToPass)
            CountofChars = EndChar - StartChar
            firstcharLong = Trim$(line.Substring(StartChar, CountofChars))
            words = Split(firstcharLong, " ")
            ' Split on single spaces leaves empty entries where spaces repeat; these are dropped
            ' so the four values sit at indexes 0 to 3.
            For i = 0 To words.Length - 1
                If Trim(words(i)) <> "" Then
                    listofwords.Add(words(i))
                End If
            Next
            FPLong.degrees = listofwords.Item(0)
            FPLong.minutes = listofwords.Item(1)
            FPLong.seconds = listofwords.Item(2)
            ' Only an exact "E" counts as east; any other letter, including lower-case "e", is
            ' treated as west.
            FPLong.isEast = (listofwords.Item(3) = "E")
            extractLongitude = FPLong
        Catch exp As Exception
            MsgBox("Unable to extract Longitude", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractLongitude()")
        End Try
    End Function
    ''' <summary>
    ''' Same method as extractLongitude applied to the text between "LAT" and "LON", so a position
    ''' line needs LAT before LON. Only an exact "N" counts as north.
    ''' </summary>
    Private Function extractLatitude(ByVal line As String) As Latitude
        Dim StartChar, EndChar As Integer
        Dim FPLat As Latitude
        Dim lngstrToPass, sBetween, firstcharLat As String
        Dim CountofChars As Integer = 0
        Dim words() As String, i As Integer
        Dim listofwords As ArrayList
        Try
            listofwords = New ArrayList
            sBetween = "LAT"
            lngstrToPass = "LON"
            StartChar = line.IndexOf(sBetween) + sBetween.Length
            EndChar = line.IndexOf(lngstrToPass)
            CountofChars = EndChar - StartChar
            firstcharLat = Trim$(line.Substring(StartChar, CountofChars))

            words = Split(firstcharLat, " ")
            For i = 0 To words.Length - 1
                If Trim(words(i)) <> "" Then
                    listofwords.Add(words(i))
                End If
            Next
            FPLat.degrees = listofwords.Item(0)
            FPLat.minutes = listofwords.Item(1)
            FPLat.seconds = listofwords.Item(2)
            FPLat.isNorth = (listofwords.Item(3) = "N")
            extractLatitude = FPLat
        Catch exp As Exception
            MsgBox("Unable to extract Latitude", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractLatitude()")
        End Try
    End Function
    ''' <summary>
    ''' Returns everything after the quoted token "1/f", quotes included in the search, up to the
    ''' end of the line, trimmed.
    ''' </summary>
    Private Function extractFlattening(ByVal line As String) As String
        Dim StartChar As Integer = 0
        Dim lngstrToPass As String
        Try
            lngstrToPass = """1/f"""
            StartChar = line.IndexOf(lngstrToPass) + lngstrToPass.Length
            extractFlattening = Trim(line.Substring(StartChar))
        Catch exp As Exception
            MsgBox("Unable to extract inverse flattening", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractFlattening()")
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed text between the quoted tokens "a" and "1/f"; a line where "1/f" comes
    ''' first gives a negative length and the error message.
    ''' </summary>
    Private Function extractA(ByVal line As String) As String
        Dim StartChar, EndChar As Integer
        Dim lngstrToPass, sBetween, firstcharLong As String
        Dim CountofChars As Integer = 0
        Try
            sBetween = """a"""
            lngstrToPass = """1/f"""
            StartChar = line.IndexOf(sBetween) + sBetween.Length
            EndChar = line.IndexOf(lngstrToPass)
            CountofChars = EndChar - StartChar
            firstcharLong = Trim$(line.Substring(StartChar, CountofChars))
            extractA = firstcharLong
        Catch exp As Exception
            MsgBox("Unable to extract Semi-major axis. (A)", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractA()")
        End Try
    End Function

    ''' <summary>
    ''' Treats the last 10 characters of the first header line as the date; a line shorter than 10
    ''' characters throws and the function returns Nothing.
    ''' </summary>
    Private Function extractFileDate(ByVal line As String) As String
        Dim date1 As String
        Dim CountofChars As Integer = 10
        Try
            date1 = Trim(line.Substring(line.Length - CountofChars))
            extractFileDate = date1
        Catch exp As Exception
            MsgBox("Unable to extract file date", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractFileDate()")
        End Try
    End Function
    ''' <summary>
    ''' Builds the echosounder label from space-separated words. Word 1 "DISABLED" is returned as
    ''' is. After "INTERNAL", a standalone "+" word means words 2 and 4 are joined with " + ", so
    ''' "(HF", "+", "LF)" gives "(HF + LF)"; otherwise words 2 and 3 are joined with a space, as in
    ''' "(HF Only)". Any other word 1 returns word 2 alone.
    ''' </summary>
    Private Function extractEchosounders(ByVal line As String) As String
        Dim words As New ArrayList()
        Try
            words = Globals.removeBlankValues(Split(line, " "))
            If CType(words.Item(1), String) = "DISABLED" Then
                extractEchosounders = words(1)
            ElseIf CType(words.Item(1), String) = "INTERNAL" Then
                If words.Contains("+") Then
                    extractEchosounders = CStr(words.Item(2)) & " + " & CStr(words.Item(4))
                Else
                    extractEchosounders = CStr(words.Item(2)) & " " & CStr(words.Item(3))
                End If
            Else
                extractEchosounders = words(2)
            End If
        Catch exp As Exception
            MsgBox("Unable to extract echosounders", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractEchosounders()")
        End Try
    End Function
    Private Function extractDraftA(ByVal line As String) As String
        Dim words As New ArrayList()
        Try
            words = Globals.removeBlankValues(Split(line, " "))
        Catch exp As Exception
            MsgBox("Unable to extract HF draft", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractDraftA()")
        End Try

    End Function
    Private Function extractDraftB(ByVal line As String) As String
        Dim words As New ArrayList()
        Try
            words = Globals.removeBlankValues(Split(line, " "))
        Catch exp As Exception
            MsgBox("Unable to extract LF draft", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractDraftB()")
        End Try
    End Function
    ''' <summary>
    ''' Lines with more than four words hold both drafts: word 3 for A and word 6 for B. Shorter
    ''' lines hold one draft at word 3, which is returned for either type, so the caller's
    ''' echosounder mode decides which draft it stands for.
    ''' </summary>
    Private Function extractDrafts(ByVal line As String, ByVal drafttype As String) As String
        Dim words As New ArrayList()
        Try
            words = Globals.removeBlankValues(Split(line, " "))
            If words.Count > 4 Then
                If drafttype = "A" Then
                    extractDrafts = CType(words.Item(3), String)
                Else
                    extractDrafts = CType(words.Item(6), String)
                End If
            Else
                extractDrafts = CType(words.Item(3), String)
            End If
        Catch exp As Exception
            MsgBox("Unable to extract HF or LF draft", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractDraft()")
        End Try
    End Function
    ''' <summary>
    ''' Returns the trimmed text after "Velocity:" to the end of the line.
    ''' </summary>
    Private Function extractAccVel(ByVal line As String) As String
        Dim StartChar As Integer = 0
        Dim lngstrToPass As String
        Try
            lngstrToPass = "Velocity:"
            StartChar = line.IndexOf(lngstrToPass) + lngstrToPass.Length
            extractAccVel = Trim(line.Substring(StartChar))
        Catch exp As Exception
            MsgBox("Unable to extract velocity", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractAccVel()")
        End Try
    End Function
    ''' <summary>
    ''' Returns the name up to the first dot, so "a.b.txt" gives "a"; a name with no dot makes
    ''' Substring throw, and the function returns Nothing.
    ''' </summary>
    Private Function extractFileName(ByVal filename As String) As String
        Dim index As Int16
        Try
            index = filename.IndexOf(".")
            extractFileName = filename.Substring(0, index)
        Catch exp As Exception
            MsgBox("Unable to extract file name", MsgBoxStyle.Exclamation)
            Log.logError(exp, "FileUtils.extractFileName()")
        End Try
    End Function
    ''' <summary>
    ''' Changing the name does not reload the file or change sAbsolutePath; only later uses of
    ''' sFileName, such as the error summary key and the writer arguments, see the new name.
    ''' </summary>
    Public Property fileName() As String
        Get
            fileName = sFileName
        End Get
        Set(ByVal Value As String)
            sFileName = Value
        End Set
    End Property
    ''' <summary>
    ''' Meaningful only after extractHeaderDetails has run; before that its fields hold defaults.
    ''' </summary>
    Public ReadOnly Property headerDetails() As FileDetails
        Get
            headerDetails = StcDetails
        End Get
    End Property
    ''' <summary>
    ''' The first position line's latitude, not a live value; default until extractHeaderDetails
    ''' finds a 'P' line.
    ''' </summary>
    Public ReadOnly Property CurrentLatitude() As Latitude
        Get
            CurrentLatitude = firstLatitude
        End Get
    End Property
    Public ReadOnly Property CurrentLongitude() As Longitude
        Get
            CurrentLongitude = firstLongitude
        End Get
    End Property
End Class
