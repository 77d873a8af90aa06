''' <summary>
''' Converts one survey text file into a .cdc output file. The constructor stores the paths and the
''' file, grid, spheroid and output settings, and builds a Geodetics converter; process() then runs
''' a fixed sequence of steps. The input lines are read into unformattedInput and a six-line header
''' is put into formattedOutput. Each body line is then parsed: DPT lines are buffered in
''' interDepths, and each POS line after the first flushes that buffer as EC2 lines, with times
''' spread evenly since the previous fix, before adding its own POS line with grid coordinates. The
''' lists are instance state that is only ever appended to, so calling process twice on one object
''' would reuse lines from the first run.
''' </summary>
Public Class CADFormat

  '************************************************
  '*                   VARIABLES                  *
  '************************************************
  'input variables
  '-------------------------------------------------------------------------------------------------
  '-------------------------------------------------------------------------------------------------
  Protected sReader As System.IO.StreamReader
  ''' <summary>
  ''' Both the reader and the writer are fields so that the catch blocks of extractFileData and
  ''' writeFormattedOutput can close them after a failure.
  ''' </summary>
  Protected sWriter As System.IO.StreamWriter

  'output variables
  Protected unformattedInput As New ArrayList
  ''' <summary>
  ''' unformattedInput holds every raw input line in order, header included; formattedOutput
  ''' collects output lines, header first, and is written out unchanged, one line each.
  ''' </summary>
  Protected formattedOutput As New ArrayList
  Protected outputSummary As New ProcessSummary


  Protected inputFileName As String
  Protected inputFilePath As String


  'geodetics and calculation variables
  '-------------------------------------------------------------------------------------------------
  '-------------------------------------------------------------------------------------------------
  Protected geodetics As Geodetics

  'header variables
  '-------------------------------------------------------------------------------------------------
  '-------------------------------------------------------------------------------------------------
  Protected inFDetails As CeeStructures.FileDetails
  Protected inGDetails As CeeStructures.GridDetails
  Protected inSDetails As CeeStructures.SpheroidDetails
  Protected inOSettings As CeeStructures.OutputSettings
  ''' <summary>
  ''' inputHeaderLines is the index of the first data line in unformattedInput; processData starts
  ''' its loop there and ignores everything before it.
  ''' </summary>
  Protected inputHeaderLines As Integer
  Protected outputHeaderLines As Integer

  'position variables
  '------------------------------------------------------------------------------------------------
  '------------------------------------------------------------------------------------------------
  Protected currentTime As String
  ''' <summary>
  ''' previousTime and currentTime hold the raw time field of the two most recent POS lines;
  ''' processData resets both before its loop.
  ''' </summary>
  Protected previousTime As String
  Protected posGroup As New ArrayList

  'depth variables
  '------------------------------------------------------------------------------------------------
  '------------------------------------------------------------------------------------------------
  Structure Depth
    ''' <summary>
    ''' extractDepth leaves time at zero and generateDepthTimes fills it in later; depth2 stays zero
    ''' when only one echosounder channel is read.
    ''' </summary>
    Dim time As Double
    Dim depth1 As Double
    Dim depth2 As Double
  End Structure
  ''' <summary>
  ''' Buffers the Depth values read since the last flush; processData empties it after each group of
  ''' depth lines is output.
  ''' </summary>
  Protected interDepths As New ArrayList

  'structure for Fix structure
  '------------------------------------------------------------------------------------------------
  '------------------------------------------------------------------------------------------------
  Structure Position
    Dim time As Double
    Dim easting As Double
    Dim northing As Double
  End Structure

  'output variables
  '------------------------------------------------------------------------------------------------
  '------------------------------------------------------------------------------------------------
  Protected cadExt As String = ".cdc"
  Protected cadIntExt As String
  ''' <summary>
  ''' hypackFileName is the input name with its last extension replaced by cadExt, and
  ''' hypackAbsolutePath joins it to the output directory; process sets both first, and they are
  ''' used for writing and for interpolation.
  ''' </summary>
  Protected hypackFileName As String
  Protected hypackOutputDir As String
  Protected hypackAbsolutePath As String

  '************************************************
  '*                   METHODS                    *
  '************************************************
  Public Sub New(ByVal inputfilepath As String, ByVal inputfilename As String, ByVal outputfiledir As String, ByVal filedetails As CeeStructures.FileDetails, ByVal griddetails As CeeStructures.GridDetails, ByVal spheroiddetails As CeeStructures.SpheroidDetails, ByVal outputsettings As CeeStructures.OutputSettings)
    ' Any exception is logged and swallowed, so a failure here leaves later fields, such as
    ' geodetics, unset.
    Try

      'assign variables
      Me.inputFilePath = inputfilepath
      Me.inputFileName = inputfilename
      hypackOutputDir = outputfiledir
      inFDetails = filedetails
      inGDetails = griddetails
      inSDetails = spheroiddetails
      inOSettings = outputsettings

      'set constant values
      If inFDetails.echosounders = "DISABLED" Then
        ' Inputs with echosounders set to "DISABLED" have a 9-line header, and all others have 11;
        ' this only decides where processData starts reading.
        inputHeaderLines = 9
      Else
        inputHeaderLines = 11
      End If
      ' Matches the six lines that generateHeader writes.
      outputHeaderLines = 6

      'create geodetic object
      geodetics = New Geodetics(inSDetails.a, inSDetails.flattening, inGDetails.lon0, inGDetails.lat0, inGDetails.cmscale, inGDetails.falseNorthing, inGDetails.falseEasting)

    Catch ex As Exception
      Log.logError(ex, "HypackFormat.New()")
    End Try
  End Sub

  Public Sub process()
    Try

      ' The order matters: the output path must be set before writing, the input must be read
      ' before processData, and header lines must be in formattedOutput before data lines.
      convertFileName()
      setAbsolutePath()

      extractFileData()
      generateHeader()
      processData()
      ' Depth lines read after the last fix are never flushed by processData, so the output
      ' already stops at a POS line unless no fix was found.
      truncateExtraDepths()

      writeFormattedOutput()

      ' Interpolation reads the file at hypackAbsolutePath. It runs whenever the setting is on,
      ' including when writeFormattedOutput returned without writing.
      If inOSettings.interpolation = True Then
        Dim interpolation As Interpolate
        interpolation = New Interpolate(hypackAbsolutePath, "Hypack", inFDetails)
        interpolation.process()
      End If

    Catch ex As Exception
      ' Errors rethrown by extractFileData and processData land here and stop the remaining steps,
      ' so nothing is written for this file.
      MsgBox("     while processing " & inputFileName, MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.process()")
    End Try
  End Sub

  Protected Sub processData()
    Dim i As Long
    Dim values As New ArrayList
    Dim isFirstFix As Boolean = True
    Dim timeDiff As Double
    Try

      'clear variables
      currentTime = ""
      previousTime = ""

      'cycle through unformatted input depth and position data
      For i = inputHeaderLines To unformattedInput.Count - 1

        'extract values from data line
        values = removeBlankValues(Split(CStr(unformattedInput(i)), " "))
        If values.Count = 0 Then Continue For

        'process position lines
        If values(0) = "POS" Then
          ' The first fix has no earlier time to measure from, so any depths read before it are
          ' not flushed and stay in interDepths. They are then spread, together with the next
          ' depths, over the interval to the second fix.
          If isFirstFix = True Then
            isFirstFix = False
            currentTime = CStr(values(2))
          Else
            previousTime = currentTime
            currentTime = CStr(values(2))
            ' Field 2 of a POS line is its time string.
            timeDiff = calculateTimeDiff(previousTime, currentTime)


            'generate intermediate depth times
            generateDepthTimes(Globals.getSecondsFromMidnight(previousTime), timeDiff)

            'OUTPUT ALL DEPTHS
            outputDepths()
            ' Emptied so that the next interval starts with no depths.
            interDepths.Clear()

          End If

          'output position line
          buildFixLine(CStr(unformattedInput(i)))

          'process depth lines
        ElseIf values(0) = "DPT" Then

          'extract depths from line
          interDepths.Add(extractDepth(values))

        End If

        values.Clear()
      Next

    Catch ex As Exception
      MsgBox("Error processing data.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.processData()")
      ' Rethrown so that process stops before anything is written.
      Throw
    End Try
  End Sub

  Protected Sub truncateExtraMarks()
    Try

      Dim i As Long = formattedOutput.Count - 1

      ' Only the final line is checked, and it is removed only if it starts with M; process does
      ' not call this method.
      If CStr(formattedOutput(i))(0) = "M" Then
        formattedOutput.RemoveAt(i)
      End If

    Catch ex As Exception
      MsgBox("Error truncating depths.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "EvlatecFormat.truncateExtraDepths()")
    End Try
  End Sub

  'writes the formatted HYPACK output
  Protected Sub writeFormattedOutput()
    Dim i As Long
    Try

      ' If the target exists, the user is asked first; answering No records the file as cancelled
      ' and returns without writing.
      If System.IO.File.Exists(hypackAbsolutePath) Then
        Dim res As DialogResult
        res = MessageBox.Show(hypackAbsolutePath & " already exists. " & vbNewLine & "If you proceed, the file will be overridden." & vbNewLine & "Do you wish to override the existing version?", "Processed File Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If res = Windows.Forms.DialogResult.No Then
          Globals.summary.addCancelledFile(hypackAbsolutePath)
          Return
        End If
      End If

      sWriter = New System.IO.StreamWriter(hypackAbsolutePath)

      ' WriteLine ends each stored line with the platform newline.
      For i = 0 To formattedOutput.Count - 1
        sWriter.WriteLine(CStr(formattedOutput(i)))
      Next

      Globals.summary.addSuccessfulFile(hypackAbsolutePath)
      sWriter.Close()
    Catch ex As Exception
      MsgBox("Error writing formatted output file.", MsgBoxStyle.Exclamation)
      Globals.summary.addUnsuccessfulFile(hypackAbsolutePath)
      Log.logError(ex, "HypackFormat.writeFormattedOutput()")
      If Not sWriter Is Nothing Then sWriter.Close()
    End Try
  End Sub

  'logs all the evlatec input data into an array - unformattedInput
  Protected Sub extractFileData()
    Dim line As String
    Try

      'read file
      sReader = New System.IO.StreamReader(inputFilePath)
      ' ReadLine returns Nothing at end of file, which ends the loop; lines are stored without
      ' their line endings.
      line = sReader.ReadLine
      While Not line Is Nothing
        unformattedInput.Add(line)
        line = sReader.ReadLine
      End While
      sReader.Close()

    Catch ex As Exception
      MsgBox("Error extracting " & inputFileName & " file data.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.extractFileData()")
      If Not sReader Is Nothing Then sReader.Close()
      ' Rethrown so that process does not go on with partial input.
      Throw
    End Try
  End Sub

  'generates the formatted output header - formattedOutput
  Protected Function generateHeader() As Object
    Try

      Dim headerline As String

      '-------------------------------------------
      'generate FTP NEW 2

      headerline = "FTP NEW 2"
      ' All header lines are fixed text except TND, which takes the date from the file details;
      ' EOH closes the header.
      formattedOutput.Add(headerline)

      '-------------------------------------------
      'generate INF

      headerline = "INF """" """" """" """" 0.00 0.00 0.00"
      formattedOutput.Add(headerline)

      '-------------------------------------------
      'generate TND
      headerline = "TND " & inFDetails.filedate
      formattedOutput.Add(headerline)

      '-------------------------------------------
      'generate DEV
      headerline = "DEV 0 220 ""Evlatec Pro"""
      formattedOutput.Add(headerline)
      '	<port number> <baudrate> <echosounder name>
      'port number: The device port number is never used by HYPACK, Inc. but may be set to zero (0)
      'baud rate: These are the echosounder baud rates
      'name: The device name should uniquely identify a particular device supported in HYPACK.

      '-------------------------------------------
      'generate OFF
      headerline = "OFF 0 0.00 0.00 0.00 0.00 0.00 0.00 0.00"
      formattedOutput.Add(headerline)

      '--------------------------------------------
      'add End of Header Line
      headerline = "EOH"
      formattedOutput.Add(headerline)

    Catch ex As Exception
      MsgBox("Error creating output header.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.generateHeader()")
    End Try
  End Function

  'converts a file input POS line into an output fix line
  Protected Sub buildFixLine(ByVal posline As String)
    ' Output fix lines carry the fixed prefix, then time, easting and northing.
    Dim outputline As String = "POS 0 "
    Dim values As New ArrayList
    Dim latDeg, latMin, latSec As Double
    Dim slatsign, slonsign As Integer
    slatsign = 1
    slonsign = 1
    Dim lonDeg, lonMin, lonSec As Double
    Try

      ' After blank removal, field 2 is the time, fields 5 to 7 are latitude degrees, minutes and
      ' seconds with the hemisphere letter in field 8, and fields 10 to 12 are longitude with its
      ' letter in field 13.
      values = removeBlankValues(Split(posline, " "))

      If CStr(values(8)) = "S" Then
        slatsign = -1
      End If

      If CStr(values(13)) = "W" Then
        slonsign = -1
      End If

      latDeg = CDbl(values(5))
      latMin = CDbl(values(6))
      latSec = CDbl(values(7))

      ' The sign goes on the first nonzero part, so 0 degrees 12 minutes south still carries its
      ' sign: latMin becomes -12 while latDeg stays 0.
      If latDeg = 0 Then
        If latMin = 0 Then
          latSec *= slatsign
        Else
          latMin *= slatsign
        End If
      Else
        latDeg *= slatsign
      End If

      'gets the longitude degrees, minutes and seconds
      lonDeg = CDbl(values(10))
      lonMin = CDbl(values(11))
      lonSec = CDbl(values(12))

      ' Same rule for longitude, with W giving the negative sign.
      If lonDeg = 0 Then
        If lonMin = 0 Then
          lonSec *= slonsign
        Else
          lonMin *= slonsign
        End If
      Else
        lonDeg *= slonsign
      End If

      '---------------------------------------------------------
      ' The signed degrees, minutes and seconds of both axes go through the geodetics object.
      geodetics.CalculateGrid(latDeg, latMin, latSec, lonDeg, lonMin, lonSec)

      'write out line
      outputline &= Globals.formatter(Globals.getSecondsFromMidnight(CStr(values(2))), 5, 2) & vbTab
      outputline &= Globals.formatter(geodetics.Easting, 8, 2) & " "
      outputline &= Globals.formatter(geodetics.Northing, 8, 2)
      formattedOutput.Add(outputline)

    Catch ex As Exception
      MsgBox("Error creating output fix line.", MsgBoxStyle.Exclamation)
      ' On error this fix line is skipped but processing continues, so the output has one POS line
      ' fewer while its depths are still written.
      Log.logError(ex, "HypackFormat.buildFixLine()")
    End Try
  End Sub

  Protected Sub truncateExtraDepths()
    Dim i As Long
    Try

      ' Works back from the last line; each removal moves the end, so i is recomputed. The first
      ' line starting with P stops the loop.
      i = formattedOutput.Count - 1

      'cycle back from the end removing any lines after the last position line starting with P
      While CStr(formattedOutput(i))(0) <> "P"
        formattedOutput.RemoveAt(i)
        i = formattedOutput.Count - 1
      End While

    Catch ex As Exception
      MsgBox("Error truncating depths.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.truncateExtraDepths()")
    End Try
  End Sub

  Protected Function calculateTimeDiff(ByVal prevtime As String, ByVal currtime As String) As Double
    Dim timeDiff As Double
    Try
      Dim prevSeconds As Double = Globals.getSecondsFromMidnight(prevtime)
      Dim currSeconds As Double = Globals.getSecondsFromMidnight(currtime)
      ' Positive when the current fix is later: a previous time of 100 s and a current time of 106
      ' s give 6.
      timeDiff = currSeconds - prevSeconds
      Return timeDiff
    Catch ex As Exception
      MsgBox("Error calculating time difference.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.calculateTimeDiff()")
      ' A result of 0 gives every depth in that interval the previous fix's time.
      Return 0
    End Try
  End Function

  Protected Sub generateDepthTimes(ByVal initialtime As Double, ByVal timediff As Double)
    Dim depth As CADFormat.Depth
    Dim tempinterdepths As New ArrayList
    Try

      ' With n buffered depths, each is placed one interval after the one before, so the last
      ' lands exactly on the current fix time.
      Dim interval As Double = timediff / interDepths.Count
      Dim time As Double = initialtime

      For i As Long = 0 To interDepths.Count - 1
        ' Depth is a structure, so CType yields a copy and setting its time leaves the stored item
        ' unchanged; that is why the updated copies are collected and the list is rebuilt.
        depth = CType(interDepths(i), CADFormat.Depth)
        time += interval
        depth.time = time
        tempinterdepths.Add(depth)
      Next
      interDepths.Clear()
      interDepths.AddRange(tempinterdepths)
    Catch ex As Exception
      MsgBox("Error generating intermediate depth times.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.generateDepthTimes()")
    End Try
  End Sub

  Protected Sub outputDepths()
    Dim values As CADFormat.Depth
    Dim outputline As String
    Try

      For i As Long = 0 To interDepths.Count - 1
        values = CType(interDepths(i), CADFormat.Depth)
        ' Each EC2 line holds the assigned time, then one depth for the HF-only or LF-only
        ' settings or both depths otherwise, matching what extractDepth read.
        outputline = "EC2 0  "
        outputline &= Globals.formatter(values.time, 5, 2) & " "
        If inFDetails.echosounders = "(HF Only)" Or inFDetails.echosounders = "(LF Only)" Then
          outputline &= Globals.formatter(values.depth1, 5, 2)
        Else
          outputline &= Globals.formatter(values.depth1, 5, 2) & " " & Globals.formatter(values.depth2, 5, 2)
        End If
        formattedOutput.Add(outputline)
        outputline = ""
      Next

    Catch ex As Exception
      MsgBox("Error outputting depth line.", MsgBoxStyle.Exclamation)
      Log.logError(ex, "HypackFormat.outputDepths()")
    End Try
  End Sub

  Protected Function extractDepth(ByVal values As ArrayList) As Depth
    Dim depth As New Depth
    Try

      ' Field 0 is the DPT tag, so the depths start at field 1; single-channel settings read only
      ' field 1 and leave depth2 at zero.
      If inFDetails.echosounders = "(HF Only)" Or inFDetails.echosounders = "(LF Only)" Then
        depth.depth1 = CDbl(values(1))
      Else
        depth.depth1 = CDbl(values(1))
        depth.depth2 = CDbl(values(2))
      End If

      Return depth
    Catch ex As Exception
      Log.logError(ex, "HypackFormat.extractDepth()")
      ' Rethrown so that processData's catch stops processing on a malformed depth line.
      Throw
    End Try
  End Function

  Protected Function removeBlankValues(ByVal values() As String) As ArrayList
    Dim returnList As New ArrayList
    Try

      For i As Integer = 0 To values.Length - 1
        ' Keeps the remaining entries in their original order.
        If values(i) <> "" Then
          returnList.Add(values(i))
        End If
      Next

      Return returnList
    Catch ex As Exception
      Log.logError(ex, "HypackFormat.removeBlankValues()")
    End Try
  End Function

  Protected Sub convertFileName()
    Try
      Dim stoppoint As Short
      ' Uses the last dot, so data.v2.txt becomes data.v2.cdc. A name with no dot makes Substring
      ' throw; the error is logged and hypackFileName stays unset.
      stoppoint = CShort(inputFileName.LastIndexOf("."))
      hypackFileName = inputFileName.Substring(0, stoppoint) & cadExt
    Catch ex As Exception
      Log.logError(ex, "HypackFormat.convertFileName()")
    End Try
  End Sub

  Protected Sub setAbsolutePath()
    ' The parts are joined with a single backslash, so a directory that already ends in one gives
    ' a doubled separator.
    hypackAbsolutePath = hypackOutputDir + "\" + hypackFileName
  End Sub


  Protected Function convertDate(ByVal indate As String) As String
    Dim months() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
    Dim month As Integer
    Dim delimiter As String = "/"
    Dim indateparts() As String
    Try

      ' Expects three slash-separated parts with a numeric month in the middle; the month number
      ' indexes the name table, so 3 becomes Mar and the parts are rejoined with spaces.
      indateparts = Split(indate, delimiter)
      month = CInt(indateparts(1))
      indateparts(1) = months(month - 1)
      Return indateparts(0) & " " & indateparts(1) & " " & indateparts(2)
    Catch ex As Exception
      Log.logError(ex, "HypackFormat.convertDate()")
    End Try
  End Function
End Class
