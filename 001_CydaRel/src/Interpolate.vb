Imports System.IO
Imports System.Math


Public Class Interpolate


    Private inFDetails As CeeStructures.FileDetails

    'generic data members
    Private formatType As String
    Private blockValues As New ArrayList
    Private output As New ArrayList

    'Interpolation Stuff
    Private evlatecIntExt As String = ".cpi"
    ''' <summary>
    ''' Extension given to Hypack output files.
    ''' </summary>
    Private hypackIntExt As String = ".rai"

    'file stuff
    Private outFilePath As String
    Private inFilePath As String

    ''' <summary>
    ''' Private so every instance is given a format and either a path or values.
    ''' </summary>
    Private Sub New()
        'No default constructor.
    End Sub

    Public Sub New(ByVal filepath As String, ByVal formattype As String)
        'filepath is the file path of the file to be formatted.
        'formattype is either Hypack or Evlatec.

        inFilePath = filepath
        ' Any value other than exactly "Evlatec" is processed as Hypack.
        Me.formatType = formattype

    End Sub


    ''' <summary>
    ''' Leaves inFilePath empty, so processFile returns at once and blockValues stays as passed in.
    ''' </summary>
    Public Sub New(ByVal values As ArrayList, ByVal formattype As String)
        'THIS CONSTRUCTOR IS ONLY USED FOR TESTING!!!
        blockValues = values
        inFilePath = ""
        Me.formatType = formattype

    End Sub

    Public Sub New(ByVal filepath As String, ByVal formattype As String, ByVal filedetails As CeeStructures.FileDetails)
        'filepath is the file path of the file to be formatted.
        'formattype is either Hypack or Evlatec.

        inFilePath = filepath
        Me.formatType = formattype
        inFDetails = filedetails
    End Sub

#Region "public methods"
    ''' <summary>
    ''' One depth record held between two fixes. depthno is only used for Evlatec output and time
    ''' only for Hypack.
    ''' </summary>
    Private Structure commonFix

        Dim depthno As String
        Dim time As String 'stored in milliseconds
        Dim HFdepth As Double
        Dim LFdepth As Double
        Dim easting As Double
        Dim northing As Double
        Dim heave As Double
    End Structure

    Public ReadOnly Property interpolatedBlock() As ArrayList
        Get
            ' After processFile this holds only the records read since the last fix. With no
            ' closing fix they are never interpolated or written.
            Return blockValues
        End Get
    End Property

    Public Sub process()
        ' The file is written even if processFile exits early or fails, so a missing input still
        ' produces an empty output file.
        processFile()
        WriteOutputToFile()
    End Sub

    Public Sub processFile()
        'This sub will perform depth interpolation on the input file.

        Dim inRecord As String
        Dim inHeader As Boolean = True
        Dim fixFlag As Boolean = True
        Dim DPTFlag As Boolean = False
        Dim fixNo As Long = 0
        Dim depthNo As Integer = 0

        Dim eastOrig As Double = 0
        Dim eastDiff As Double
        Dim northOrig As Double = 0
        Dim northDiff As Double
        Dim PriorEastOrig As Double = -1
        Dim PriorNorthOrig As Double = -1

        Try

            ' A missing input file leaves output empty without any message.
            If Not (File.Exists(inFilePath)) Then Exit Sub


            'Open the input file for reading.
            Dim inFS As StreamReader = New StreamReader(inFilePath)
            inRecord = inFS.ReadLine()
            Do While Not (inRecord Is Nothing)
                ' Shorter lines are left out of the output. The check also keeps Substring(0, 3)
                ' below from throwing.
                If inRecord.Length >= 3 Then

                    If formatType = "Evlatec" Then

                        ' Comment lines go straight to output, ahead of any records still buffered
                        ' for the current fix. Only the first one has its extension changed.
                        If inRecord.StartsWith(";") Then
                            'change the header file name
                            If inHeader Then
                                inRecord = inRecord.Replace(feCPR, feCPI)
                                inHeader = False
                            End If
                            output.Add(inRecord)
                        ElseIf inRecord.Substring(0, 3) = "FIX" Then

                            'write out the first fix record
                            If fixFlag Then
                                output.Add(inRecord)
                                fixFlag = False
                            End If

                            ' Depth numbers restart at each fix; depths read before the first fix
                            ' carry fix number 0.
                            depthNo = 0
                            fixNo = fixNo + 1

                            'get the easting and northing for the new fix
                            eastOrig = extractEasting(inRecord)
                            northOrig = extractNorthing(inRecord)

                            ' -1 marks that no fix has been seen yet, so the first fix only sets
                            ' the origin. A fix lying exactly at -1 is treated the same way.
                            If PriorEastOrig <> -1 And PriorNorthOrig <> -1 Then
                                'determine the difference between this and previous fix
                                eastDiff = eastOrig - PriorEastOrig
                                northDiff = northOrig - PriorNorthOrig

                                processBlock(eastDiff, PriorEastOrig, northDiff, PriorNorthOrig)

                                ' The first fix was already written above while the prior values
                                ' were still -1, so each fix reaches the output once, after the
                                ' depths it closes.
                                output.Add(inRecord)
                            End If

                            PriorEastOrig = eastOrig
                            PriorNorthOrig = northOrig

                        ElseIf inRecord.Substring(0, 3) = "DPT" Then
                            depthNo = depthNo + 1
                            addIntermediateToBlock(inRecord, fixNo, depthNo)
                        Else
                            blockValues.Add(inRecord)
                        End If

                    Else 'running HYPACK

                        If inRecord.Substring(0, 3) = "POS" Then

                            ' Records buffered before the first position are flushed unchanged
                            ' ahead of it, so processBlock never steps through them.
                            If fixFlag Then
                                fixFlag = False
                                output.AddRange(blockValues)
                                blockValues.Clear()
                                output.Add(inRecord)
                            End If

                            depthNo = 0
                            fixNo = fixNo + 1

                            'get the easting and northing for the new fix
                            eastOrig = extractEasting(inRecord)
                            northOrig = extractNorthing(inRecord)

                            If PriorEastOrig <> -1 And PriorNorthOrig <> -1 Then
                                'determine the difference between this and previous fix
                                eastDiff = eastOrig - PriorEastOrig
                                northDiff = northOrig - PriorNorthOrig

                                processBlock(eastDiff, PriorEastOrig, northDiff, PriorNorthOrig)

                                output.Add(inRecord)
                            End If

                            PriorEastOrig = eastOrig
                            PriorNorthOrig = northOrig

                            ' Depths before the first position have no fix to step from, so they
                            ' are buffered as text with the other records.
                        ElseIf Not fixFlag AndAlso (inRecord.Substring(0, 3) = "EC1" OrElse inRecord.Substring(0, 3) = "EC2") Then
                            depthNo = depthNo + 1
                            addIntermediateToBlock(inRecord, fixNo, depthNo)
                        Else
                            blockValues.Add(inRecord)
                        End If
                    End If
                End If
                inRecord = inFS.ReadLine()
            Loop


            inFS.Close()

        Catch ex As Exception
            MsgBox("Unable to interpolate file.", MsgBoxStyle.Exclamation)
            logError(ex, "Interpolate.processFile()")
        End Try

    End Sub

    Public Function changeHeaderFileName(ByVal line As String) As String


        Try

            changeHeaderFileName = line.Replace(feCPR, feCPI)

        Catch ex As Exception
            MsgBox(ex.Message)
            logError(ex, "Interpolate.changeHeaderFileName()")
        End Try

    End Function
#End Region

#Region "private methods"
#Region "processFile related methods"
    Private Function extractNorthing(ByVal line As String) As Double
        'line is the last line of the five circle records
        Dim temp As Double
        Dim values As New ArrayList

        Try


            'use a space as the delimiter
            values = removeBlankValues(Split(line))


            If formatType = "Evlatec" Then
                ' Indexes are zero-based into the list from removeBlankValues. If the field is
                ' missing or not a number, the message box shows and the function returns 0, which
                ' is then used as a coordinate.
                temp = values.Item(10)
            Else
                temp = values.Item(4)
            End If

            Return temp

        Catch ex As Exception
            MsgBox(ex.Message)
            logError(ex, "Interpolate.extractNorthing()")
        End Try

    End Function

    Private Function extractEasting(ByVal line As String) As Double
        'line is the last line of the five circle records
        Dim temp As Double
        Dim values As New ArrayList

        Try

            'use a space as the delimiter
            values = removeBlankValues(Split(line))

            If formatType = "Evlatec" Then
                temp = values.Item(8)
            Else
                temp = values.Item(3)
            End If

            Return temp

        Catch ex As Exception
            MsgBox(ex.Message)
            logError(ex, "Interpolate.extractEasting()")
        End Try

    End Function

    ''' <summary>
    ''' Writes the buffered block to output in order, giving each depth a position between the fix
    ''' at origEast/origNorth and the one just read.
    ''' </summary>
    Private Sub processBlock(ByVal eastdiff As Double, ByVal origEast As Double, ByVal northdiff As Double, ByVal origNorth As Double)

        Dim currentFix As commonFix
        Dim newEast
        Dim newNorth
        Dim eastinterval As Double
        Dim northinterval As Double

        Try

            'get the east and north intervals; only depth records take a step.
            Dim noOfDepths As Integer = 0
            For Each value As Object In blockValues
                If TypeOf value Is commonFix Then noOfDepths += 1
            Next
            eastinterval = getIncrement(eastdiff, noOfDepths + 1)
            northinterval = getIncrement(northdiff, noOfDepths + 1)

            newEast = origEast
            newNorth = origNorth

            For x As Integer = 0 To blockValues.Count - 1
                'if we do not have a depth fix we just copy the intermediate record to our output file
                'otherwise, we calculate a new easting and northing
                If Not (blockValues.Item(x).GetType.ToString = "CydaRel.Interpolate+commonFix") Then
                    output.Add(CStr(blockValues.Item(x)))
                Else
                    ' Positions advance only on depth records; copied text lines keep their place
                    ' in the order but take no step.
                    newEast = newEast + eastinterval
                    newNorth = newNorth + northinterval
                    currentFix = blockValues.Item(x)
                    currentFix.easting = newEast
                    currentFix.northing = newNorth

                    'build the file to output to disk.
                    If formatType = "Evlatec" Then
                        output.Add(buildEvlatecOutput(currentFix))
                    Else
                        output.Add(buildHypackOutput(currentFix))
                    End If

                End If

            Next

            ' Emptied so the next fix starts a new block.
            blockValues.Clear()

        Catch ex As Exception
            logError(ex, "Interpolate.processBlock()")
        End Try

    End Sub

    Private Function buildEvlatecOutput(ByVal fix As commonFix) As String

        Dim tempDetails As String

        Try

            tempDetails = "DPT"
            tempDetails = tempDetails & fix.depthno.PadLeft(8)
            tempDetails = tempDetails & formatter(fix.HFdepth, 3, 2).PadLeft(7)
            ' The LF and heave columns are added under the same conditions that
            ' addIntermediateToBlock reads them, so the output keeps the input's column layout.
            If (inFDetails.echosounders = "(HF + LF)" OrElse inFDetails.echosounders = "(DUAL)") Then tempDetails = tempDetails & formatter(fix.LFdepth, 3, 2).PadLeft(7)
            If inFDetails.hasheave = True Then tempDetails = tempDetails & formatter(fix.heave, 3, 2).PadLeft(7)
            tempDetails = tempDetails & formatter(fix.easting, 8, 3).PadLeft(13)
            tempDetails = tempDetails & formatter(fix.northing, 8, 3).PadLeft(13)

            buildEvlatecOutput = tempDetails

        Catch ex As Exception
            logError(ex, "Interpolate.buildEvlatecOutput()")
        End Try

    End Function

    Private Function buildHypackOutput(ByVal fix As commonFix) As String

        Dim tempDetails As String

        Try

            tempDetails = "EC2 0"
            tempDetails = tempDetails & fix.time.PadLeft(9)
            tempDetails = tempDetails & formatter(fix.HFdepth, 3, 2).PadLeft(7)
            If (inFDetails.echosounders = "(HF + LF)" OrElse inFDetails.echosounders = "(DUAL)") Then tempDetails = tempDetails & formatter(fix.LFdepth, 3, 2).PadLeft(7)
            ' The heave column is always written here; when hasheave is false it holds 0.
            tempDetails = tempDetails & formatter(fix.heave, 3, 2).PadLeft(7)
            tempDetails = tempDetails & formatter(fix.easting, 8, 2).PadLeft(12)
            tempDetails = tempDetails & formatter(fix.northing, 8, 2).PadLeft(12)

            buildHypackOutput = tempDetails

        Catch ex As Exception
            logError(ex, "Interpolate.buildHypackOutput()")
        End Try

    End Function

    Protected Sub generateOutputFileName()

        Try
            'this function will assume that the output file will be named exactly like the input file with the exception 
            'of the file extension. The output file will always therefore have the interpolation file extension whilst the input
            'file will have a non-specific file extension given that file extension before this function is run.

            Dim loc As Short = inFilePath.LastIndexOf(".")

            'create the filename.
            If formatType = "Evlatec" Then
                ' Everything from the last dot in the whole path on is replaced, e.g. "001.raw"
                ' becomes "001.rai". With no dot, Substring throws, the error is logged and
                ' outFilePath stays unset.
                outFilePath = inFilePath.Substring(0, loc) & feCPI
            Else
                outFilePath = inFilePath.Substring(0, loc) & hypackIntExt
            End If

        Catch ex As Exception
            logError(ex, "EvlatecFormat.convertFileName()")
        End Try

    End Sub

    Private Sub WriteOutputToFile()
        'writes the processed output to a file stream

        Dim outFS As StreamWriter
        Dim lCount As Long

        Try


            generateOutputFileName()

            ' Choosing No records the file as cancelled and writes nothing. Choosing Yes lets the
            ' StreamWriter below replace the old contents.
            If File.Exists(outFilePath) Then
                Dim choice As DialogResult = _
                MessageBox.Show(outFilePath & " already exists. " & Chr(13) & Chr(10) & _
                "If you proceed, the file will be overridden." & Chr(13) & Chr(10) & _
                "Do you wish to override the existing version?", _
                "Interpolation File Exists", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If choice = DialogResult.No Then
                    summary.addCancelledFile(outFilePath)
                    Exit Sub
                End If
            End If

            outFS = New StreamWriter(outFilePath)

            For lCount = 0 To output.Count - 1
                outFS.WriteLine(CStr(output.Item(lCount)))
            Next

            summary.addSuccessfulFile(outFilePath)

            outFS.Close()

        Catch ex As Exception
            MsgBox("Error writing formatted output file.", MsgBoxStyle.Exclamation)
            summary.addUnsuccessfulFile(outFilePath)
            logError(ex, "EvlatecFormat.writeFormattedOutput()")
            If Not outFS Is Nothing Then outFS.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Parses one depth line into a commonFix and buffers it. A line that fails to parse is logged
    ''' and left out of the block.
    ''' </summary>
    Private Sub addIntermediateToBlock(ByVal line As String, ByVal fixno As Long, ByVal depthno As Integer)
        'line is the line that starts with DPT and has depth data in it
        'fixO is the fix number of the depth
        'depthNo is the depthNo fro this fix
        'values contains all of the fields for the line.

        Dim newDepth As commonFix
        Dim sDepthno As String
        Dim values As New ArrayList

        Try


            'use a space as the delimiter
            values = removeBlankValues(Split(line))

            If formatType = "Evlatec" Then
                ' Example: fix 12, depth 3 gives "12.03". Depths from 10 on are not padded, so
                ' depth 10 gives "12.10" and depth 100 gives "12.100".
                sDepthno = fixno & "."
                If depthno < 10 Then sDepthno = sDepthno & "0"
                sDepthno = sDepthno & depthno
                newDepth.depthno = sDepthno
                ' Field positions follow the echosounders setting: with two depths the heave is
                ' the fourth field, with one it is the third, so inFDetails must match the file.
                newDepth.HFdepth = values.Item(1)

                If (inFDetails.echosounders = "(HF + LF)" OrElse inFDetails.echosounders = "(DUAL)") Then
                    newDepth.LFdepth = values.Item(2)
                    If inFDetails.hasheave = True Then newDepth.heave = values.Item(3)
                Else
                    'else if only one depth was collected, then we preserve the heave that was originaly taken from the vel file
                    If inFDetails.hasheave = True Then newDepth.heave = values.Item(2)
                End If

            Else 'is hypack
                ' The time field is kept as read and copied unchanged into the output.
                newDepth.time = values.Item(2)
                newDepth.HFdepth = values.Item(3)

                If (inFDetails.echosounders = "(HF + LF)" OrElse inFDetails.echosounders = "(DUAL)") Then
                    newDepth.LFdepth = values.Item(4)
                    If inFDetails.hasheave = True Then newDepth.heave = values.Item(5)
                Else
                    'else if only one depth was collected, then we preserve the heave that was originaly taken from the vel file
                    If inFDetails.hasheave = True Then newDepth.heave = values.Item(4)
                End If

            End If

            blockValues.Add(newDepth)

        Catch ex As Exception
            logError(ex, "Interpolate.addIntermediateToBlock()")
        End Try
    End Sub

    Private Function getIncrement(ByVal difference As Double, ByVal noOfIntervals As Integer) As Double
        '########################################################################################
        'Calculates the increment/decrement value for the current depth block provided.

        Dim increment As Double

        Try

            ' noOfIntervals is never below 1 because processBlock passes the buffered depth count
            ' plus one.
            increment = difference / noOfIntervals
            getIncrement = increment

        Catch ex As Exception
            logError(ex, "Interpolate.getIncrement()")
        End Try

    End Function
#End Region

#End Region

End Class
