' Converts one survey input file, already read into a list of lines, into a re-processed text file
' whose content depends on the chosen filter. process() first builds the output name and path,
' then rereads the input's ';' header from disk so averaged files are skipped, and writes a fixed
' parameter header. It then walks each data line by its leading letter: position lines become FIX
' lines with grid coordinates from the shared Geodetics object, depth lines become DPT lines, and
' events become MARK lines or, under "Manual Events", a time, position and depth interpolated
' between the fixes around them. Every builder reports failure through the shared bError flag,
' which stops the loop and keeps the file from being written. Output collects in formattedOutput,
' is trimmed at its end, written, and optionally handed to Interpolate.
#Region "Namespace Declarations"

Imports System.IO
Imports CydaRel.CeeStructures

#End Region


#Region "Class EvlatecFormat"

Public Class EvlatecFormat

#Region "Declarations"
    ''' <summary>
    ''' extractFileData opens and closes this reader to scan the input header; writeFormattedOutput
    ''' uses the writer the same way for the output file.
    ''' </summary>
    Protected sReader As IO.StreamReader
    Protected sWriter As IO.StreamWriter

    '**Objects**'
    Protected unformattedInput As New ArrayList
    ''' <summary>
    ''' Output lines in order, header first; the truncate methods remove entries from its end, and
    ''' writeFormattedOutput writes one line per element.
    ''' </summary>
    Protected formattedOutput As New ArrayList
    Protected outputSummary As New ProcessSummary
    ''' <summary>
    ''' A Boolean set to Nothing starts as False; process() resets it, and extractFileData sets it
    ''' True when the header marks an averaged file, which skips all conversion.
    ''' </summary>
    Protected isAverageFile As Boolean = Nothing
    ''' <summary>
    ''' Built once in the constructor; buildFixLine reuses it for every position line and overwrites
    ''' its latitude, longitude and height inputs each time.
    ''' </summary>
    Protected geodetics As Geodetics
    '**Variables**'
    Protected inputFileName As String
    Protected inputFilePath As String
    Protected inFDetails As FileDetails
    Protected inGDetails As GridDetails
    Protected inSDetails As SpheroidDetails
    Protected osSettings As OutputSettings
    Protected inputHeaderLines As Integer
    Protected outputHeaderLines As Integer
    ''' <summary>
    ''' Index of the first input line that does not start with ';', where processData starts its
    ''' loop; it keeps its earlier value (0 at first) when every line starts with ';'.
    ''' </summary>
    Protected iNoInputHeaderLines As Integer
    ''' <summary>
    ''' Set by any builder that catches an exception; processData checks it before each line and
    ''' process() before writing, so one failure marks the whole file unsuccessful.
    ''' </summary>
    Protected bError As Boolean
    ''' <summary>
    ''' Written in place of any depth above 999.99.
    ''' </summary>
    Protected sBadDpt As String = "??.??"
    ''' <summary>
    ''' Default extension, kept when convertFileName meets a filter it does not list and latency is
    ''' not above zero.
    ''' </summary>
    Protected evlatecExt As String = ".cpr"
    Protected evlatecFileName As String
    Protected evlatecOutputDir As String
    Protected evlatecAbsolutePath As String

#End Region

    ''' <summary>
    ''' Copies the settings and input lines, then sets up the coordinate converter; exceptions are
    ''' only logged, so a failure leaves the remaining fields unset.
    ''' </summary>
    Public Sub New(ByVal inputfilepath As String, ByVal inputfilename As String, ByVal outputfiledir As String, ByVal filedetails As FileDetails, ByVal griddetails As GridDetails, ByVal spheroiddetails As SpheroidDetails, ByVal outputsettings As OutputSettings, ByVal inputfilelist As ArrayList)
        Try
            Me.inputFilePath = inputfilepath
            Me.inputFileName = inputfilename
            Me.evlatecOutputDir = outputfiledir
            Me.inFDetails = filedetails
            Me.inGDetails = griddetails
            Me.inSDetails = spheroiddetails
            Me.osSettings = outputsettings
#Region "Build Input Data List"
            ' unformattedInput is still empty here, which is why processData computes the header
            ' count again after the lines are added.
            GetNoOfHeaderLines()
            Me.unformattedInput.AddRange(inputfilelist)
#End Region
            Me.outputHeaderLines = 8
#Region "Initialize Global Geodetic Variable"
            ' Spheroid size and flattening plus the grid origin, central meridian scale and false
            ' offsets set the projection used for easting and northing.
            geodetics = New Geodetics(inSDetails.a, inSDetails.flattening, inGDetails.lon0, inGDetails.lat0, inGDetails.cmscale, inGDetails.falseNorthing, inGDetails.falseEasting, inGDetails.cm)
            ' Three shifts, three rotations and a scale are the datum transform parameters that
            ' the same object uses when buildFixLine calls CalculateTransform.
            geodetics.setTransformValues(inSDetails.dx, inSDetails.dy, inSDetails.dz, inSDetails.rx, inSDetails.ry, inSDetails.rz, inSDetails.scale)
#End Region
        Catch ex As Exception
            Log.logError(ex, "EvlatecFormat.New()")
        End Try
    End Sub

#Region "Main Process"

#Region "Primary Functions"
    ''' <summary>
    ''' convertFileName must run before setAbsolutePath, which uses evlatecFileName.
    ''' </summary>
    Public Sub process()
        ' The order matters: the output path must exist before the header and the write use it,
        ' and the averaged-file check must run before any conversion.
        Try
            convertFileName()
            setAbsolutePath()
            Me.isAverageFile = False
            ' The function ExtractFileData sets this to true if
            ' the file is detected as an AVERAGED file
            ExtractFileData()

            If isAverageFile = False Then
                'only process non-averaged files
                generateHeader()
                processData()

                ' Under Manual Events a trailing MARK means an event with no later position line,
                ' so only that entry is dropped; other filters trim back to the last FIX line
                ' unless echosounders are disabled.
                If osSettings.filter = "Manual Events" Then
                    truncateExtraMarks()
                Else
                    If (inFDetails.echosounders <> "DISABLED") Then
                        truncateExtraDepths()
                    End If
                End If
                ' A failed line leaves the output incomplete, so it is not written.
                If bError Then
                    Globals.summary.addUnsuccessfulFile(evlatecAbsolutePath)
                    Exit Sub
                End If
                writeFormattedOutput()

                ' Interpolate receives the output path, so it runs only after writeFormattedOutput
                ' has returned.
                If osSettings.interpolation Then
                    Dim intrp As New Interpolate(evlatecAbsolutePath, "Evlatec", inFDetails)
                    intrp.process()
                End If

            End If
        Catch ex As Exception
            MsgBox("Error occured while processing " & inputFileName, MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.process()")

        End Try

    End Sub

    ''' <summary>
    ''' Walks the data lines once, dispatching on each line's prefix (P, D, EV, T, N) and the
    ''' filter, and appends converted lines to formattedOutput. evNum numbers the FIX lines written;
    ''' block collects every non-T line since the last position line so an event can be placed
    ''' between two fixes.
    ''' </summary>
    Protected Sub processData()
        Dim evNum As Integer = 0
        Dim lastPosLine As String
        Dim i As Long
        Dim previousIsAnEvent As Boolean = False
        Dim eventCount As Long = 0
        Dim block As New ArrayList
        Try
            ' Recomputed here because the constructor called it before the input lines were added.
            GetNoOfHeaderLines()

            For i = iNoInputHeaderLines To unformattedInput.Count - 1
                ' bError is set by the builder functions, so one failing line stops the loop.
                ' process() then records the file as unsuccessful instead of writing it.
                If bError Then
                    ' only treat input file as failure if problem of FUNDAMENTAL type
                    ' encountered - latitude / longitude etc
                    Globals.summary.addError(inputFilePath)
                    Exit Sub
                Else
                    lastPosLine = unformattedInput(i)

                    ' On a P line a pending event is resolved first with the block that began at
                    ' the previous P line; the block is then cleared, and this P line starts the
                    ' next block at the bottom of the loop.
                    If lastPosLine.StartsWith("P") Then
                        ' it is  position line
                        If osSettings.filter = "Manual Events" And previousIsAnEvent = True Then
                            ' we have a candidate for a manual event - flag set on event line
                            previousIsAnEvent = False
                            evNum = evNum + 1
                            block.Add(lastPosLine)
                            ' Adding this P line closes the block, so its first and last lines are
                            ' the fixes before and after the event.
                            formattedOutput.Add(processEventBlock(block))
                        End If

                        ' These four filters write a FIX line for every position line; Manual
                        ' Events writes none, so its evNum values go unused.
                        If osSettings.filter = "NO Filter" Or osSettings.filter = "POS Lines" Or osSettings.filter = "HF Only" Or osSettings.filter = "LF Only" Then
                            evNum = evNum + 1
                            formattedOutput.Add(buildFixLine(lastPosLine, evNum))
                        End If

                        If block.Count > 0 Then
                            'clears the array list
                            block.Clear()
                        End If

                    ElseIf lastPosLine.StartsWith("D") Then
                        ' Depth lines are kept for every filter but POS Lines and Manual Events;
                        ' buildDepthLine applies the HF or LF choice itself.
                        If Not (osSettings.filter = "POS Lines") And Not (osSettings.filter = "Manual Events") Then
                            '*** Building Depth Line ***'
                            formattedOutput.Add(buildDepthLine(lastPosLine))
                        End If
                    ElseIf lastPosLine.StartsWith("EV") Then
                        ' Only Manual Events arms the flag, so the next P line closes the block; a
                        ' second EV line before that P leaves it armed and one event line is
                        ' built.
                        If osSettings.filter = "Manual Events" Then
                            previousIsAnEvent = True
                        End If
                        ' The MARK line is written for NO Filter and Manual Events, so under
                        ' Manual Events each event appears as a MARK, followed by its interpolated
                        ' line once the next fix arrives.
                        If Not (osSettings.filter = "POS Lines") And Not (osSettings.filter = "HF Only") And Not (osSettings.filter = "LF Only") Then
                            ' for these filters
                            ' we are mostly interested in converting the event to mark


                            formattedOutput.Add(convertEventToMark(lastPosLine))
                        End If

                        ' Counted under every filter, so whether the no-events notice is added
                        ' depends only on the presence of EV lines.
                        eventCount = eventCount + 1
                    ElseIf lastPosLine.StartsWith("T") Then
                        ' TIDE lines are copied unchanged, and only under NO Filter.
                        If osSettings.filter = "NO Filter" Then
                            formattedOutput.Add(lastPosLine)
                        End If

                    ElseIf lastPosLine.StartsWith("N") Then
                        ' N lines are copied unchanged under every filter.
                        formattedOutput.Add(lastPosLine)
                    End If

                    ' add the current line to the block being used to store the event candidate;
                    ' TIDE lines take no step between fixes, so they stay out of it
                    If Not lastPosLine.StartsWith("T") Then block.Add(lastPosLine)
                End If
            Next

            ' The notice goes after all data; for filters other than Manual Events,
            ' truncateExtraDepths later removes it again unless echosounders are DISABLED, since
            ' none of its lines starts with F.
            If eventCount = 0 Then
                outputNoManualFixes()
            End If
        Catch ex As Exception
            ' Any exception that escapes the loop marks the file as failed, the same way a builder
            ' failure does.
            bError = True
            Log.logError(ex, "EvlatecFormat.processData()")
        End Try
    End Sub

    ''' <summary>
    ''' Places a manual event between two fixes by linear interpolation: the event's share of the
    ''' way along is its index in the block divided by the step count. Easting, northing, time and
    ''' depth are each interpolated this way and joined by buildManualEventLine. Returns an empty
    ''' string for an empty block or on failure.
    ''' </summary>
    Protected Function processEventBlock(ByVal inblock As ArrayList) As String
        Dim endX, endY As Double
        Dim beginX, beginY As Double
        Dim stopYStr As String
        Dim startYStr As String
        Dim index As Integer
        Dim lastindex As Integer
        Dim endArray As New ArrayList
        Dim endDepth As Double
        Dim eventindex As Integer
        Dim deltaX, deltaY As Double
        Dim offsetX, offsetY As Double
        Dim manEvent As String
        Dim numintervals As Integer
        Dim isDateChange As Boolean
        Dim deltatime As Double
        Dim beginDepth As Double
        Dim dateStr As String
        Dim diffDepth, diffside As Double
        Dim beginDepth2 As Double
        Dim deltaDepth, diffDepth2 As Double
        Dim offsetDepth As Double
        Dim intervals As Integer
        Dim beginArray As New ArrayList
        Dim startHr, startMin As Integer
        Dim currLine As String
        Dim startSec As Double
        Dim sepIndex As Integer
        Dim offsetDepth2 As Double
        Try
            manEvent = ""
            numintervals = 0
            isDateChange = False
            ' The time step per block line is intervals / numintervals seconds added to the first
            ' fix's time, so the code spaces the two fixes two seconds apart.
            intervals = 2

            If inblock.Count < 1 Then
                Return manEvent
            End If

            'look for previous long even events
            ' search through the block from the beginning for a long event
            index = 0
            lastindex = inblock.Count - 1
            eventindex = getEventIndex(inblock)
            ' Both ends are rebuilt as FIX lines so that their fields sit at fixed token
            ' positions: 3 to 5 are day, month and year, 6 is the time, 8 the easting and 10 the
            ' northing.
            currLine = buildFixLine(inblock(index), 0)
            ' index into the last pos line fix
            stopYStr = buildFixLine(inblock(lastindex), 0)

            beginArray = removeBlankValues(Split(currLine, " "))
            endArray = removeBlankValues(Split(stopYStr, " "))

            ' numintervals counts the steps from the first line of the block to the last; the
            ' event line takes none and is placed at the line that follows it. For
            ' example, with the block [P, D, EVENT, D, P], numintervals is 3 and eventindex is
            ' 2. A begin easting of 1000 and an end easting of 1030 then give 1000 + 10 * 2 =
            ' 1020.
            numintervals = inblock.Count - 2
            endY = endArray(10)
            beginY = beginArray(10)
            endX = endArray(8)
            beginX = beginArray(8)

            deltaX = endX - beginX
            deltaY = endY - beginY
            Dim beginTime() As String = Split(beginArray(6), ":")
            startHr = beginTime(0)
            startMin = beginTime(1)
            startSec = beginTime(2)
            If numintervals > 0 Then
                ' calculate the mark interval in mins and secs
                offsetX = deltaX / numintervals
                offsetY = deltaY / numintervals
                ' A difference in any of the day, month or year tokens of the two fixes means
                ' midnight lies between them.
                If endArray(5) <> beginArray(5) Or endArray(4) <> beginArray(4) Or endArray(3) <> beginArray(3) Then
                    ' the event crosses a date change
                    isDateChange = True
                End If
                ' With numintervals 3 this is 0.667 seconds per step; at eventindex 2 it becomes
                ' 1.33 after rounding below.
                deltatime = intervals / numintervals
            Else
                ' A block of two lines or fewer gives a step of half the distance and one second.
                offsetX = deltaX / 2
                offsetY = deltaY / 2
                deltatime = 1

            End If
            ' start and stops
            startYStr = formatter(Math.Round(beginArray(8) + (offsetX * eventindex), 3), 8, 3)
            stopYStr = formatter(Math.Round(beginArray(10) + (offsetY * eventindex), 3), 8, 3)
            ' initialize start times
            deltatime = deltatime * eventindex
            deltatime = Math.Round(deltatime, 2)
            If isDateChange = True Then
                ' Across midnight the time is counted from one second before it: 0.67 becomes 9.67
                ' and gives 23:59:59.67 on the begin date, while 1.33 becomes 0.33 and gives
                ' 00:00:00.33 on the end date.
                If deltatime >= 1 Then
                    deltatime = deltatime - 1
                    dateStr = endArray(3) & " " & endArray(4) & " " & endArray(5)
                    manEvent = "00:00:0" & Math.Round(deltatime, 2)
                Else
                    dateStr = beginArray(3) & " " & beginArray(4) & " " & beginArray(5)
                    deltatime = deltatime + 9
                    manEvent = "23:59:5" & Math.Round(deltatime, 2)
                End If
            Else
                dateStr = beginArray(3) & " " & beginArray(4) & " " & beginArray(5)

                ' Seconds and minutes each carry at most once; the hour is not wrapped here, since
                ' a change of date takes the other branch.
                startSec = startSec + deltatime
                If startSec >= 60 Then
                    startSec = startSec - 60
                    startMin = startMin + 1
                    If startMin >= 60 Then
                        startMin = startMin - 60
                        startHr = startHr + 1
                    End If
                End If
                ' manEvent is still "" here, so only the leading zero is added. For example,
                ' 9, 5 and 3.25 become "09:05:03.25".
                If startHr < 10 Then
                    manEvent = "0"
                End If
                manEvent = manEvent & startHr & ":"

                If startMin < 10 Then
                    manEvent = manEvent & "0"
                End If
                manEvent = manEvent & startMin & ":"
                If startSec < 10 Then
                    manEvent = manEvent & "0"
                End If
                manEvent = manEvent & Math.Round(startSec, 2)

            End If
            ' begin calculate depth for begin event
            If beginArray.Contains("SEP") Then
                ' When the fix line contains a SEP token, the first depth sits at token 33 instead
                ' of 31.
                sepIndex = 33
            Else
                sepIndex = 31
            End If
            beginDepth = (beginArray(sepIndex))
            endDepth = (endArray(sepIndex))
            diffside = endDepth - beginDepth
            ' Linear interpolation of the first depth: begin 10.00, end 13.00, numintervals 3 and
            ' eventindex 2 give 10 + (3 / 3) * 2 = 12.00.
            diffDepth = ((diffside) / numintervals) * eventindex
            diffDepth = Math.Round(diffDepth, 2)
            offsetDepth = beginDepth + diffDepth

            ' A second depth is interpolated only for "(HF + LF)". Otherwise offsetDepth2 stays 0
            ' and buildManualEventLine leaves it out.
            If inFDetails.echosounders = "(HF + LF)" Then
                ' The second depth is the token right after the first one in each fix line.
                beginDepth2 = (beginArray(sepIndex + 1))
                endDepth = (endArray(sepIndex + 1))
                deltaDepth = endDepth - beginDepth2
                diffDepth2 = deltaDepth / numintervals * eventindex
                diffDepth2 = Math.Round(diffDepth2, 2)
                offsetDepth2 = beginDepth2 + diffDepth2

            End If
            ' Joined in the order time, date, easting, northing, then the depths.
            manEvent = buildManualEventLine(manEvent, dateStr, startYStr, stopYStr, offsetDepth, offsetDepth2)
            Return manEvent
        Catch ex As Exception
            MsgBox("Error processing manual event data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.processEventBlock()")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Joins the parts with single spaces and two before the depth, which is written with two
    ''' decimals.
    ''' </summary>
    Private Function buildManualEventLine(ByVal intime As String, ByVal indate As String, ByVal easting As String, ByVal northing As String, ByVal depth1 As Double, ByVal depth2 As Double) As Object
        Dim dptstr As String
        Dim strresult As String
        Try
            dptstr = String.Format("{0:0.00}", depth1)
            strresult = intime & " " & indate & " " & easting & " " & northing & "  " & dptstr

            ' Only a positive second depth is appended, so zero, which is what processEventBlock
            ' passes for anything but (HF + LF), is left out.
            If depth2 > 0 Then
                dptstr = String.Format("{0:0.00}", depth2)
                strresult = strresult & " " & dptstr
            End If
            Return strresult
        Catch ex As Exception
            MsgBox("Error creating manual event line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.buildManualEventLine()")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the position of the first block line that contains EVENT anywhere in its text, or -1
    ''' if none; processEventBlock multiplies its offsets by this index.
    ''' </summary>
    Private Function getEventIndex(ByVal inblock As ArrayList) As Integer
        Dim i As Integer
        Dim key As String
        Try
            key = "EVENT"
            For i = 0 To inblock.Count - 1
                If inblock(i).ToString().IndexOf(key) >= 0 Then
                    Return i
                End If
            Next
            Return -1
        Catch ex As Exception
            bError = True
            Log.logError(ex, "EvlatecFormat.getEventIndex()")
        End Try
    End Function

    ''' <summary>
    ''' Appends a notice framed by asterisk lines; each vbCrLf element, written with WriteLine, adds
    ''' an extra blank line before the next entry.
    ''' </summary>
    Protected Sub outputNoManualFixes()
        formattedOutput.Add(vbCrLf)
        formattedOutput.Add("*************************************************")
        formattedOutput.Add(vbCrLf)
        formattedOutput.Add("NO Manual Events were detected in the input file.")
        formattedOutput.Add(vbCrLf)
        formattedOutput.Add("**************************************************")

    End Sub

    ''' <summary>
    ''' Turns a D line into a DPT line, choosing the layout by token count after blanks are removed:
    ''' 2 tokens hold one depth, 3 hold two values, 4 hold three. Any depth above 999.99 is replaced
    ''' by sBadDpt, and any other count yields just DPT.
    ''' </summary>
    Protected Function buildDepthLine(ByVal line As String) As String
        Dim dptArray As New ArrayList
        Dim strresult As String
        Try
#Region "Construct Standard Depth Line"
            dptArray = removeBlankValues(Split(line, " "))
            strresult = "DPT"

            Select Case dptArray.Count
                Case 2
                    'ONE DEPTH
                    If CDbl(dptArray(1)) > 999.99 Then
                        strresult &= sBadDpt.PadLeft(6)
                    Else
                        strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                    End If
                Case 3
                    'TWO DEPTHS
                    If inFDetails.hasheave Then
                        'HEAVE IS IN CSL FILE, BUT NOT IN EVLATEC FILE
                        If CDbl(dptArray(1)) > 999.99 Then
                            strresult &= sBadDpt.PadLeft(6)
                        Else
                            strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                        End If
                        ' With heave present, the third token is the heave value and is copied
                        ' without formatting.
                        strresult &= CStr(dptArray(2)).PadLeft(7)
                    Else
                        ' HF Only keeps the first depth and writes 0 for the second; LF Only does
                        ' the reverse, so both still produce two depth columns.
                        If osSettings.filter = "HF Only" Then
                            If CDbl(dptArray(1)) > 999.99 Then
                                strresult &= sBadDpt.PadLeft(6)
                            Else
                                strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                            End If
                            strresult &= formatter(0.0, 3, 2).PadLeft(6)
                        ElseIf osSettings.filter = "LF Only" Then
                            strresult &= formatter(0.0, 3, 2).PadLeft(6)
                            If CDbl(dptArray(2)) > 999.99 Then
                                strresult &= sBadDpt.PadLeft(6)
                            Else
                                strresult &= formatter(CDbl(dptArray(2)), 3, 2).PadLeft(7)
                            End If
                        Else
                            'THERE WAS NO HIGH FREQ DEPTH - ONLY TWO DEPTHS
                            If CDbl(dptArray(1)) > 999.99 Then
                                strresult &= sBadDpt.PadLeft(6)
                            Else
                                strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                            End If
                            If CDbl(dptArray(2)) > 999.99 Then
                                strresult &= sBadDpt.PadLeft(6)
                            Else
                                strresult &= formatter(CDbl(dptArray(2)), 3, 2).PadLeft(7)
                            End If

                        End If
                    End If
                Case 4
                    ' THREE DEPTHS
                    If osSettings.filter = "HF Only" Then
                        If CDbl(dptArray(1)) > 999.99 Then
                            strresult &= sBadDpt.PadLeft(6)
                        Else
                            strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                        End If
                        strresult &= formatter(0.0, 3, 2).PadLeft(6)
                    ElseIf osSettings.filter = "LF Only" Then
                        strresult &= formatter(0.0, 3, 2).PadLeft(6)
                        If CDbl(dptArray(2)) > 999.99 Then
                            strresult &= sBadDpt.PadLeft(6)
                        Else
                            strresult &= formatter(CDbl(dptArray(2)), 3, 2).PadLeft(7)
                        End If
                    Else
                        If CDbl(dptArray(1)) > 999.99 Then
                            strresult &= sBadDpt.PadLeft(6)
                        Else
                            strresult &= formatter(CDbl(dptArray(1)), 3, 2).PadLeft(7)
                        End If
                        If CDbl(dptArray(2)) > 999.99 Then
                            strresult &= sBadDpt.PadLeft(6)
                        Else
                            strresult &= formatter(CDbl(dptArray(2)), 3, 2).PadLeft(7)
                        End If

                    End If
                    ' The fourth token is appended unchanged after the chosen depths.
                    strresult &= " " & CStr(dptArray(3)).PadLeft(7)
            End Select
#End Region
            Return strresult
        Catch ex As Exception
            bError = True
            MsgBox("Error building depth line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.buildDepthLine()")
        End Try
    End Function

    ''' <summary>
    ''' Keeps only the second token of the event line, padded to four columns; for example, an event
    ''' line whose second token is 7 gives "MARK     7 &lt;&lt;&lt;&lt;&lt;".
    ''' </summary>
    Protected Function convertEventToMark(ByVal strevent As Object) As String
        Dim datearray As New ArrayList
        Dim strdate As String
        Dim strEventLine As String
        Try
#Region "Convert Event to Mark"

            datearray = removeBlankValues(Split(strevent, " "))
            strdate = datearray(1)
            strEventLine = "MARK  " & strdate.PadLeft(4) & " <<<<<"
            Return strEventLine

#End Region
        Catch ex As Exception
            bError = True
            Log.logError(ex, "EvlatecFormat.convertEventToMark()")
        End Try
    End Function

    ''' <summary>
    ''' Asks before replacing an existing file; answering No records the file as cancelled without
    ''' setting bError. A write failure records the file as unsuccessful and sets bError.
    ''' </summary>
    Protected Sub writeFormattedOutput()
        Dim i As Long
        Try
            If File.Exists(evlatecAbsolutePath) Then
                If MessageBox.Show(evlatecAbsolutePath & " already exists. " & vbCrLf & "If you proceed, the file will be overridden." & vbCrLf & "Do you wish to override the existing version?", "Processed File Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Globals.summary.addCancelledFile(evlatecAbsolutePath)
                    Exit Sub
                End If
            End If
            Me.sWriter = New IO.StreamWriter(evlatecAbsolutePath)
            For i = 0 To formattedOutput.Count - 1
                sWriter.WriteLine(CStr(formattedOutput.Item(i)))
            Next
            Globals.summary.addSuccessfulFile(evlatecAbsolutePath)
            sWriter.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error writing formatted output file.", MsgBoxStyle.Exclamation)
            Globals.summary.addUnsuccessfulFile(evlatecAbsolutePath)
            Log.logError(ex, "EvlatecFormat.writeFormattedOutput()")
        End Try
    End Sub

    ''' <summary>
    ''' Removes entries from the end until the last one starts with F, so the output ends on a FIX
    ''' line and any depth, mark or notice lines after the final fix are dropped. If no entry starts
    ''' with F, the list empties and the next access throws, which sets bError.
    ''' </summary>
    Protected Sub truncateExtraDepths()
        Dim Index As Long
        Try

            Index = formattedOutput.Count - 1
            While (CStr(CStr(formattedOutput.Item(Index)).Chars(0)) <> "F")
                formattedOutput.RemoveAt(Index)
                Index = formattedOutput.Count - 1
            End While
        Catch ex As Exception
            bError = True
            MsgBox("Error truncating depths.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.truncateExtraDepths()")
        End Try
    End Sub


    ''' <summary>
    ''' Drops only the last entry, and only when it is a MARK line; under Manual Events that line
    ''' comes from an event that no later position line closed.
    ''' </summary>
    Protected Sub truncateExtraMarks()
        Dim Index As Long
        Try
            Index = formattedOutput.Count - 1
            If CStr(CStr(formattedOutput(Index)).Chars(0)) = "M" Then
                formattedOutput.RemoveAt(Index)
            End If
        Catch ex As Exception
            bError = True
            MsgBox("Error truncating Marks.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.truncateExtraMarks()")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the input file from disk rather than from unformattedInput, scanning only the leading
    ''' ';' lines.
    ''' </summary>
    Protected Sub extractFileData()
        Dim line As String
        Try
            sReader = New StreamReader(inputFilePath)
            line = sReader.ReadLine()

            ' Finding the averaging marker replaces line with X to end the loop; otherwise the
            ' loop stops at the first line that does not start with ';'.
            While line.StartsWith(";")
                If line.Contains("AVERAGING MODE DATA") Then
                    ' setting to true indicates that it is an averaged file and will not be processed
                    ' between the different formats
                    isAverageFile = True
                    line = "X"
                Else
                    line = sReader.ReadLine()
                End If
            End While
            sReader.Close()
        Catch ex As Exception
            bError = True
            MsgBox("Error extracting " & inputFileName & " file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.extractFileData()")
            If Not sReader Is Nothing Then sReader.Close()
        End Try
    End Sub

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Finds the first line that does not start with ';' and stores its index as the header count.
    ''' </summary>
    Protected Sub GetNoOfHeaderLines()
        Dim i As Long
        For i = 0 To unformattedInput.Count - 1
            If Not CStr(unformattedInput.Item(i)).StartsWith(";") Then
                'Note: the first line that doesn't start
                ' with a semi colon is considered
                ' the first input line after the header

                iNoInputHeaderLines = i
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends nine ';' header lines: output name and creation date, echosounder drafts and
    ''' velocity, the spheroid, grid and datum parameters, the latency and a format tag.
    ''' </summary>
    Protected Function generateHeader()
        Dim line As String
        Try

            ' With isHeader True, convertDate keeps the file date's day and year fields as written
            ' and only swaps the month number for its name.
            line = ";PROCESSED FILE : " & evlatecFileName.PadLeft(13) & " CREATED: " & convertDate(inFDetails.filedate, True) & " : ALL DATA"
            formattedOutput.Add(line)

            ' Drafts show as N/A when echosounders are disabled, single or dual; every other
            ' setting prints both drafts.
            If inFDetails.echosounders = "DISABLED" Or inFDetails.echosounders = "(SINGLE)" Or inFDetails.echosounders = "(DUAL)" Then
                line = ";SETUP E/S A DRAFT: N/A" & vbTab & "E/S B Draft: N/A" & vbTab & "Veloc: " & convertVel(inFDetails.accvel)
            Else
                line = ";SETUP E/S A DRAFT: " & inFDetails.draftA.PadLeft(6) & vbTab & "E/S B Draft: " & inFDetails.draftB.PadLeft(6) & vbTab & "Veloc: " & convertVel(inFDetails.accvel)
            End If
            formattedOutput.Add(line)

            line = ";PROJ PARAM A : " & formatter(inSDetails.a, 13, 3) & " 1/F : " & formatter(inSDetails.flattening, 10, 6)
            formattedOutput.Add(line)
            line = ";PROJ PARAM Fe: " & formatter(inGDetails.falseEasting, 13, 3) & " Fn: " & formatter(inGDetails.falseNorthing, 12, 3)
            formattedOutput.Add(line)
            line = ";PROJ PARAM LAT O: " & formatter(inGDetails.lat0, 9, 5) & " LON O: " & formatter(inGDetails.lon0, 12, 5) & "    CMScale: " & formatter(inGDetails.cmscale, 9, 7)
            formattedOutput.Add(line)
            line = ";PROJ PARAM Dx: " & formatter(inSDetails.dx, 11, 5) & "    Dy : " & formatter(inSDetails.dy, 11, 5) & "    Dz : " & formatter(inSDetails.dz, 11, 5)
            formattedOutput.Add(line)
            line = ";PROJ PARAM Rx: " & formatter(inSDetails.rx, 11, 5) & "    Ry : " & formatter(inSDetails.ry, 11, 5) & "    Rz : " & formatter(inSDetails.rz, 11, 5) & "   Scal  : " & formatter(inSDetails.scale, 9, 6)
            formattedOutput.Add(line)

            line = ";PROJ PARAM Latency: " & formatter(osSettings.latency, 6, 2)
            formattedOutput.Add(line)
            line = ";FMT 5 RE-PROCESSED DATA"
            formattedOutput.Add(line)

        Catch ex As Exception
            bError = True
            MsgBox("Error creating output header.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.generateHeader()")
        End Try
    End Function

    ''' <summary>
    ''' Converts a P line into a FIX line. After blanks are removed, token 2 is the time, 3 the
    ''' date, 5 to 8 the latitude with its hemisphere, 10 to 13 the longitude with its hemisphere,
    ''' 14 to 20 are copied, 21 is the ellipsoid height, and from 22 come the depth, heave and
    ''' trailing fields.
    ''' </summary>
    Protected Function buildFixLine(ByVal posline As String, ByVal fixno As Integer) As String
        Dim currfix As String
        Dim templonEW As String
        Dim templatNS As String
        Dim tempArray As New ArrayList
        Dim index As Integer = 0
        Try

            currfix = "FIX GROUP< 01A "
            tempArray = removeBlankValues(Split(posline, " "))

            templatNS = tempArray(8)
            templonEW = tempArray(13)
            ' The converter is shared between calls, so each input is set here first; the calls
            ' run to radians, then CalculateTransform and CalculateGrid, then back from radians,
            ' and Easting, Northing and the degree fields are read from it afterwards.
            With geodetics

                .LatitudeDegrees = tempArray(5)
                .LatitudeMinutes = tempArray(6)
                .LatitudeSeconds = tempArray(7)
                .IsNorth = (templatNS = "N")
                .LatitudeToRadians()

                ' CInt rounds to a whole number, so fractional degree or minute tokens are not
                ' kept.
                .LongitudeDegrees = CInt(CDbl(tempArray(10)))
                .LongitudeMinutes = CInt(CDbl(tempArray(11)))
                .LongitudeSeconds = tempArray(12)
                .IsEast = (templonEW = "E")
                .LongitudeToRadians()

                .EllipsoidHeight = CDbl(tempArray(21))

                .CalculateTransform()
                .CalculateGrid()

                .RadiansToLongitude()
                .RadiansToLatitude()
            End With

            currfix = currfix & convertDate(tempArray(3), False) & " "
            ' A time without a decimal point gets .00, so every fix shows hundredths.
            If CStr(tempArray(2)).Contains(".") Then
                currfix &= tempArray(2) & " "
            Else
                currfix = currfix & tempArray(2) & ".00 "
            End If
            currfix = currfix & CStr(tempArray(1)).PadLeft(5) & " "
            currfix = currfix & formatter(geodetics.Easting, 8, 3) & " E"
            currfix = currfix & formatter(geodetics.Northing, 9, 3) & " N "
            currfix = currfix & "LAT " & CStr(geodetics.LatitudeDegrees).PadLeft(3) & " " & CStr(geodetics.LatitudeMinutes).PadLeft(2) & " " & formatter(geodetics.LatitudeSeconds, 2, 4) & " " & templatNS & " "
            currfix = currfix & "LON " & CStr(geodetics.LongitudeDegrees).PadLeft(3) & " " & CStr(geodetics.LongitudeMinutes).PadLeft(2) & " " & formatter(geodetics.LongitudeSeconds, 2, 4) & " " & templonEW & " "

            currfix = currfix & tempArray(14)
            currfix = currfix & CStr(tempArray(15)).PadLeft(6) & " "
            currfix = currfix & tempArray(16)
            currfix = currfix & CStr(tempArray(17)).PadLeft(6) & " "
            currfix = currfix & CStr(tempArray(18)) & " "
            currfix = currfix & tempArray(19) & " "
            currfix = currfix & tempArray(20) & formatter(geodetics.EllipsoidHeight, 5, 2) & " "

            ' An S token at 22 means two extra tokens come before the depths, so index skips them.
            ' Each later step moves index past one token; with dual echosounders and no S token,
            ' the depths are read from 23 and 24 and index ends at 25.
            index = 22

            If CStr(tempArray(index)).StartsWith("S") Then
                index = index + 2
            End If

            If inFDetails.echosounders <> "DISABLED" Then

                currfix = currfix & "DPT"
                index = index + 1
                If inFDetails.echosounders = "(HF + LF)" Or inFDetails.echosounders = "(DUAL)" Then
                    If Not (osSettings.filter = "HF Only") And Not (osSettings.filter = "LF Only") Then

                        If CDbl(tempArray(index)) > 999.99 Then

                            currfix = currfix & sBadDpt.PadLeft(7) & " "

                        Else
                            currfix = currfix & CStr(tempArray(index)).PadLeft(7) & " "
                        End If

                        index = index + 1
                        If CDbl(tempArray(index)) > 999.99 Then
                            currfix = currfix & sBadDpt.PadLeft(7) & " "

                        Else
                            currfix = currfix & CStr(tempArray(index)).PadLeft(7) & " "
                        End If

                    End If

                    ' HF Only writes the first depth, then 0.00 for the second, and moves index
                    ' past the second depth, which it does not write.
                    If osSettings.filter = "HF Only" Then
                        If CDbl(tempArray(index)) > 999.99 Then
                            currfix = currfix & sBadDpt.PadLeft(7)

                        Else
                            currfix = currfix & formatter(CDbl(tempArray(index)), 3, 2).PadLeft(7)
                        End If

                        currfix = currfix & "0.00".PadLeft(7) & " "
                        index = index + 1
                    End If

                    ' LF Only writes 0.00 first, then the second depth; index ends where it does
                    ' for the other settings.
                    If osSettings.filter = "LF Only" Then
                        currfix = currfix & "0.00".PadLeft(7)
                        ' The LF depth is the second of the two.
                        index = index + 1

                        If CDbl(tempArray(index)) > 999.99 Then
                            currfix = currfix & sBadDpt.PadLeft(7) & " "

                        Else
                            currfix = currfix & formatter(CDbl(tempArray(index)), 3, 2).PadLeft(7) & " "
                        End If
                    End If

                ElseIf inFDetails.echosounders = "(HF Only)" Or inFDetails.echosounders = "(LF Only)" Or inFDetails.echosounders = "(SINGLE)" Then
                    If CDbl(tempArray(index)) > 999.99 Then
                        currfix = currfix & sBadDpt.PadLeft(7) & " "

                    Else
                        currfix = currfix & CStr(tempArray(index)).PadLeft(7) & " "
                    End If

                End If
                index = index + 1
            End If ' echosounders

            If inFDetails.hasheave Then
                index = index + 1
                currfix = currfix & "TSS " & CStr(tempArray(index)).PadLeft(6) & " "
                index = index + 1
            End If

            ' PDP always shows 0.0; the next three tokens are copied, and the middle one is capped
            ' at 9.9.
            currfix = currfix & "PDP " & "0.0".PadLeft(4) & " "
            currfix = currfix & CStr(tempArray(index)) & " "
            index = index + 1

            If CDbl(tempArray(index)) > 9.9 Then
                tempArray(index) = "9.9"
            End If

            currfix = currfix & CStr(tempArray(index)) & " "
            index = index + 1
            currfix = currfix & CStr(tempArray(index)) & " "
            index = index + 1

            ' When the last token of the line is above 9, the final field is written as 9.
            If CInt(tempArray(tempArray.Count - 1)) > 9 Then
                tempArray(index) = "9"
            End If

            currfix = currfix & CStr(tempArray(index))

            Return currfix
        Catch ex As Exception
            bError = True
            MsgBox("Error creating fix line.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "EvlatecFormat.buildFixLine()")
        End Try
    End Function


    ''' <summary>
    ''' Chooses the output extension from the filter, using the fe constants as they stand, and
    ''' replaces the input name's last extension with it, so "a.b.txt" becomes "a.b" plus the new
    ''' extension. A name with no period throws here and is only logged, leaving evlatecFileName
    ''' unset.
    ''' </summary>
    Protected Sub convertFileName()

        Dim indPeriod As Short

        Try
            Select Case osSettings.filter
                Case "NO Filter"
                    evlatecExt = feCPR
                Case "Manual Events"
                    evlatecExt = feCME
                Case "POS Lines"
                    evlatecExt = feCPO
                Case "HF Only"
                    evlatecExt = feCHF
                Case "LF Only"
                    evlatecExt = feCLF
            End Select

            ' Any latency above zero overrides the filter's extension.
            If osSettings.latency > 0 Then
                evlatecExt = feLAT
            End If

            indPeriod = inputFileName.LastIndexOf(".")
            evlatecFileName = inputFileName.Substring(0, indPeriod) & evlatecExt

        Catch ex As Exception
            Log.logError(ex, "EvlatecFormat.convertFileName()")

        End Try
    End Sub


    ''' <summary>
    ''' Joins the output folder and the name with a backslash, so convertFileName must have set
    ''' evlatecFileName first.
    ''' </summary>
    Protected Sub setAbsolutePath()
        evlatecAbsolutePath = evlatecOutputDir & "\" & evlatecFileName
    End Sub

    ''' <summary>
    ''' Converts a slash-separated day/month/year string, with the month number picking its
    ''' three-letter name (1 gives Jan). Outside header mode the day loses any leading zero, so a
    ''' day field of 05 gives 5, and the year field is prefixed with the century.
    ''' </summary>
    Protected Function convertDate(ByVal indate As String, ByVal isHeader As Boolean) As String
        Dim dateArray As New ArrayList
        Dim fileCentury As String
        Dim strDate As String
        Dim months() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        Dim intMonth As Integer
        Dim intDay As Integer
        Dim str As String
        str = "/"

        Try

            dateArray = removeBlankValues(Split(inFDetails.filedate, str))
            ' The century is the first two characters of the year field of the file's own date.
            fileCentury = CStr(dateArray(2)).Substring(0, 2)

            dateArray.Clear()
            dateArray = removeBlankValues(Split(indate, str))

            intMonth = CInt(dateArray(1))
            intDay = CInt(dateArray(0))

            dateArray(1) = months(intMonth - 1)

            If isHeader Then
                strDate = dateArray.Item(0) & " " & dateArray.Item(1) & " " & dateArray.Item(2)
            Else

                strDate = intDay & " " & dateArray.Item(1) & " " & fileCentury & dateArray.Item(2)
            End If
            Return strDate

        Catch ex As Exception
            bError = True
            Log.logError(ex, "EvlatecFormat.convertDate()")
        End Try
    End Function

    ''' <summary>
    ''' Normalises the velocity text for the header: DISABLED passes through, and text containing
    ''' Manual is cut to what follows its first colon, trimmed. Otherwise the first word is
    ''' lowercased in parentheses and the rest is kept without parentheses, so "AUTO (45.0)" gives
    ''' "(auto) 45.0".
    ''' </summary>
    Protected Function convertVel(ByVal invel As String) As String
        ' changes the velocity to lowercase and removes the code to read:
        '(manual) 45.0

        Try
            If invel = "DISABLED" Then
                Return invel
            End If

            Dim indx As Integer
            indx = invel.IndexOf("Manual")

            If indx >= 0 Then
                ' field entered manually in GUI
                indx = invel.IndexOf(":")
                Dim vel As String
                vel = Trim(invel.Substring(indx + 1))

                Return vel
            End If

            invel = Trim(invel)

            ' Text that already starts with a parenthesis is taken as already converted and
            ' returned trimmed.
            If CStr(invel.Chars(0)) = "(" Then
                Return invel
            End If

            indx = invel.IndexOf(" ")

            Dim input As String
            input = Trim(invel.Substring(0, indx))
            input = "(" & input.ToLower & ") "

            Dim output As String
            output = Trim(invel.Substring(indx))
            output = output.Replace("(", "")
            output = output.Replace(")", "")

            Return input & output

        Catch ex As Exception
            Log.logError(ex, "EvlatecFormat.convertVel()")
        End Try
    End Function


#End Region

#End Region

End Class

#End Region
