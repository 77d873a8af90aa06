' Applies a sounding latency to a file of POS and DPT lines by moving depth values back a fixed
' number of lines. The lines come from a file or a copied list and live in alFile; all later steps
' edit that list in place. ApplyLatency runs the sequence: count the leading ";" header lines, pad
' short DPT blocks, record one depth per POS or DPT line while setting every other line aside as
' an event, remove those events, rewrite each DPT line with a depth from further on, then reinsert
' the events. The order matters because event indices are recorded before removal, and
' iLatencyShift is only known after PerformShift.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Latency

#Region " Member Variables "

    ''' <summary>
    ''' alDepths holds one depth entry per POS or DPT line in file order, and alEvents holds every
    ''' other line with its index in the padded list.
    ''' </summary>
    Private alFile As ArrayList, alDepths As ArrayList, alEvents As ArrayList
    Protected sReader As StreamReader, sWriter As StreamWriter
    Protected iNoOfHeaderLines As Integer, sEchosounders As String
    Private iMode As Integer
    Private dLatency As Double
    ''' <summary>
    ''' Set by PerformShift and read by InsertEvents, so InsertEvents must not run before it.
    ''' </summary>
    Private iLatencyShift As Integer
    Private sFilePath As String

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Private, so an instance can only be built with a latency and either a file path or a line
    ''' list.
    ''' </summary>
    Private Sub New()
        'no parameterless constructor allowed
    End Sub

    ''' <summary>
    ''' Reads the whole file into alFile at once, so the instance is ready for ApplyLatency when
    ''' this returns.
    ''' </summary>
    Public Sub New(ByVal latency As Integer, ByVal filepath As String, ByVal fileinfo As CeeStructures.FileDetails)
        dLatency = latency
        sFilePath = filepath

        'instantiate Arraylists
        alFile = New ArrayList
        alDepths = New ArrayList
        alEvents = New ArrayList

        sEchosounders = fileinfo.echosounders

        ConvertFileToList()
    End Sub

    ''' <summary>
    ''' New ArrayList(filelist) gives this instance its own list, so removing and inserting lines
    ''' leaves the caller's list in its original order.
    ''' </summary>
    Public Sub New(ByVal latency As Integer, ByVal filelist As ArrayList, ByVal fileinfo As CeeStructures.FileDetails)
        dLatency = latency

        'convert from existing filelist
        alFile = New ArrayList(filelist)

        'instantiate Arraylists
        alDepths = New ArrayList
        alDepths = New ArrayList
        alEvents = New ArrayList

        sEchosounders = fileinfo.echosounders
    End Sub

#End Region

#Region " Operation Methods "

    Public Sub ApplyLatency()

        Try
            ' GetNoOfHeaderLines has no handler of its own, so an exception there is logged here
            ' and the later steps are skipped.
            GetNoOfHeaderLines()

            ' With "DISABLED", only the header count runs and the lines stay as they were.
            If sEchosounders <> "DISABLED" Then
                PadDepths()

                If sEchosounders = "(HF + LF)" Then
                    ExtractDualDepths()
                Else
                    ExtractSingleDepths()
                End If
            Else
                Return
            End If

            RemoveEvents()
            PerformShift()
            InsertEvents()

        Catch ex As Exception
            Log.logError(ex, "Latency.ApplyLatency()")
        End Try

    End Sub

    ''' <summary>
    ''' Makes every POS block that is followed by another POS hold 12 lines: the POS line plus 11
    ''' DPT lines. Short blocks are filled with copies of their last DPT line.
    ''' </summary>
    Private Sub PadDepths()

        Dim bEndOfPreFixData As Boolean = True
        Dim iDepthCount As Integer = 1
        Dim iMaxDepthCount As Integer = 12
        Dim sPadLine As String
        Dim lPadLine As Long

        Try
            ' The end is read again on every pass, so lines pushed down by padding are scanned too.
            Dim n As Long = iNoOfHeaderLines
            While n <= alFile.Count - 1
                With CType(alFile(n), String)
                    If .StartsWith("POS") Then

                        ' Example: a POS followed by 9 DPT lines gives iDepthCount 10, so 2 copies
                        ' are added. The first POS only resets the count, because bEndOfPreFixData
                        ' starts True.
                        If iDepthCount < iMaxDepthCount And bEndOfPreFixData = False Then
                            For m As Long = 1 To iMaxDepthCount - iDepthCount Step 1
                                ' Each copy goes in at the last DPT's index, which pushes the
                                ' current POS down. Adding 1 to n keeps n on that POS line.
                                alFile.Insert(lPadLine, sPadLine)
                                n += 1
                            Next
                        End If

                        bEndOfPreFixData = False
                        iDepthCount = 1
                    ElseIf .StartsWith("DPT") Then

                        iDepthCount += 1
                        sPadLine = CType(alFile(n), String)
                        lPadLine = n
                    End If
                End With
                n += 1
            End While

        Catch ex As Exception
            Log.logError(ex, "Latency.PadDepths()")
        End Try

    End Sub

    Private Sub InsertEvents()

        Dim Events As CeeStructures.Events
        Dim iDropped As Integer = 0

        Try
            ' Example: with 5 header lines and a shift of 8, an event at index 13 is dropped. One
            ' at index 30, after that drop, goes back in at 30 - 8 - 1 = 21.
            For n As Long = 0 To alEvents.Count - 1 Step 1
                Events = CType(alEvents.Item(n), CeeStructures.Events)
                ' Events within the first shift lines after the header are dropped. The rest move
                ' up by the shift, and up one more line for each event dropped before them.
                If Events.eventindex > iNoOfHeaderLines + iLatencyShift Then alFile.Insert(Events.eventindex - iLatencyShift - iDropped, Events.eventline) Else iDropped += 1
            Next

        Catch ex As Exception
            Log.logError(ex, "Latency.InsertEvents()")
        End Try

    End Sub

    Private Sub RemoveEvents()

        Dim Events As CeeStructures.Events

        Try
            ' Removing from the highest index down keeps the stored indices of the events still to
            ' be removed valid.
            For n As Long = alEvents.Count - 1 To 0 Step -1
                Events = CType(alEvents.Item(n), CeeStructures.Events)
                alFile.RemoveAt(Events.eventindex)
            Next

        Catch ex As Exception
            Log.logError(ex, "Latency.RemoveEvents()")
        End Try

    End Sub

    Private Sub GetNoOfHeaderLines()

        For n As Long = 0 To alFile.Count - 1 Step 1
            If Not CType(alFile.Item(n), String).StartsWith(";") Then
                ' The first line not starting with ";" ends the header. If every line starts with
                ' ";", the previous value is kept.
                iNoOfHeaderLines = n
                Exit Sub
            End If
        Next

    End Sub

    Private Sub ExtractSingleDepths()

        Dim sTokens As New ArrayList, depth As New CeeStructures.Depths, eventdetail As CeeStructures.Events, lineheader As String

        Try
            ' Tokens are the line split on spaces and passed through Globals.removeBlankValues.
            ' POS lines take their depth from token 23, and DPT lines from token 1.
            For n As Integer = iNoOfHeaderLines To alFile.Count - 1 Step 1
                sTokens = Globals.removeBlankValues(Split(CType(alFile.Item(n), String), " "))
                lineheader = CType(sTokens.Item(0), String)

                Select Case lineheader
                    Case "POS"

                        depth.lfdepth = CType(sTokens.Item(23), String)
                        alDepths.Add(depth)

                    Case "DPT"

                        depth.lfdepth = CType(sTokens.Item(1), String)
                        alDepths.Add(depth)

                    Case Else

                        eventdetail.eventline = CType(alFile.Item(n), String)
                        eventdetail.eventindex = n
                        alEvents.Add(eventdetail)

                End Select

            Next

            sTokens = Nothing

        Catch ex As Exception
            Log.logError(ex, "Latency.ExtractSingleDepths()")
        End Try

    End Sub

    Private Sub ExtractDualDepths()

        Dim sTokens As ArrayList = New ArrayList, depth As CeeStructures.Depths, eventdetail As CeeStructures.Events, lineheader As String

        Try
            For n As Integer = iNoOfHeaderLines To alFile.Count - 1 Step 1
                sTokens = Globals.removeBlankValues(Split(CType(alFile.Item(n), String), " "))
                lineheader = CType(sTokens.Item(0), String)

                Select Case lineheader
                    Case "POS"

                        depth.lfdepth = CType(sTokens.Item(23), String)
                        depth.hfdepth = CType(sTokens.Item(24), String)
                        alDepths.Add(depth)

                    Case "DPT"
                        depth.lfdepth = CType(sTokens.Item(1), String)
                        depth.hfdepth = CType(sTokens.Item(2), String)
                        alDepths.Add(depth)

                    ' As in single mode, every line other than POS or DPT counts as an event, so
                    ' each depth entry stays with its own line.
                    Case Else
                        eventdetail.eventline = CType(alFile.Item(n), String)
                        eventdetail.eventindex = n
                        alEvents.Add(eventdetail)

                End Select
            Next

            sTokens = Nothing

        Catch ex As Exception
            Log.logError(ex, "Latency.ExtractDualDepths()")
        End Try

    End Sub

    Public Sub PerformShift()

        Dim lineheader As String
        Dim depth As CeeStructures.Depths, bEndOfData As Boolean = True
        ' 1E9 / (125 * 48000) is about 166.67. A latency of 1350 gives CInt(8.1) = 8 lines of
        ' shift.
        Dim maxdepdistance As Double = 1E9 / (125 * 48000), iStopLine As Integer
        Dim formatter As Regex
        Dim dataline As String

        Try
            iLatencyShift = CInt(dLatency / maxdepdistance)
            ' Example: with 5 header lines and a shift of 8, iStopLine is 14.
            iStopLine = iNoOfHeaderLines + iLatencyShift + 1

            'check for blank line indicating end of data
            For n As Long = iNoOfHeaderLines To alFile.Count - iLatencyShift - 1 Step 1
                dataline = CType(alFile.Item(n), String)

                If (dataline).Trim.Length = 0 Then
                    Exit Sub
                ElseIf dataline.StartsWith("EVENT") Then
                    alFile.RemoveAt(n)
                    If n >= iStopLine Then alFile.Insert(n - iLatencyShift, dataline)
                Else
                    ' After events are removed, line n matches depth entry n - iNoOfHeaderLines,
                    ' so adding the shift takes the depth from shift lines later. The loop bound
                    ' stops n when that index reaches the last entry.
                    depth = CType(alDepths.Item(n - iNoOfHeaderLines + iLatencyShift), CeeStructures.Depths)

                    If sEchosounders = "(HF + LF)" Then
                        formatter = New Regex("\bDPT\s*(?<Value1>\S+.\S+)\s*(?<Value2>\S+.\S+.\S+)\b")
                        ' Replaces up to 16 DPT matches in the line. Each value is padded on the
                        ' left to 6 characters.
                        dataline = formatter.Replace(dataline, "DPT " & (depth.lfdepth).PadLeft(6) & " " & (depth.hfdepth).PadLeft(6) & "", 16)
                    Else
                        formatter = New Regex("\bDPT\s*(?<Value1>\S+.\S+)\b")
                        dataline = formatter.Replace(dataline, "DPT " & (depth.lfdepth).PadLeft(6) & "", 16)
                    End If

                    alFile.Item(n) = dataline
                End If
            Next

        Catch ex As Exception
            Log.logError(ex, "Latency.performShift()")
        End Try

    End Sub

    ''' <summary>
    ''' A read error is reported and logged; the list keeps the lines read before it.
    ''' </summary>
    Protected Sub ConvertFileToList()

        Dim sLine As String

        Try
            'initialise streamreader
            sReader = New System.IO.StreamReader(sFilePath)

            'import file data into filelist
            sLine = sReader.ReadLine

            ' ReadLine returns Nothing only at end of file, so blank lines are kept as empty
            ' strings. PerformShift treats a blank line as the end of data.
            While Not sLine Is Nothing
                alFile.Add(sLine)
                sLine = sReader.ReadLine
            End While

            sReader.Close()
        Catch ex As Exception
            MsgBox("Error extracting " & sFilePath & " file data.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Latency.ConvertFileToList()")
        End Try

    End Sub

    Protected Sub WriteListToFile()

        ' The output path is the input path with "r" added to its end, for example "x.SYTAVEL"
        ' becomes "x.SYTAVELr".
        Try
            'write data to file
            sWriter = New IO.StreamWriter(sFilePath & "r")

            For n As Long = 0 To alFile.Count - 1 Step 1
                sWriter.WriteLine(alFile.Item(n))
            Next

            sWriter.Close()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region " Interfaces "

    'public access methods
    Public ReadOnly Property FileList() As ArrayList
        Get
            ' Returns the live list rather than a copy, so changes the caller makes show up in
            ' this instance.
            Return alFile
        End Get
    End Property

#End Region

End Class
