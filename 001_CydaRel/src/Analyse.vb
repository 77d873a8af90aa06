Imports System.Text.RegularExpressions

''' <summary>
''' This class is used to analyse the file structure.  This includes removing
''' bad data and putting records in the correct order.
''' </summary>
Public Class Analyse

''' <summary>
''' Working copy of the file. performAnalysis replaces its contents with the kept records, so the
''' caller's list is never changed.
''' </summary>
Protected alFile As ArrayList
Protected alFileErrors As ArrayList
Private iDepthStatus As Integer
Private bHasErrors As Boolean
Private sFileName As String


''' <summary>
''' Blocks construction without a file, so alFile and alFileErrors are always set.
''' </summary>
Private Sub New()

End Sub

Public Sub New(ByVal file As ArrayList, ByVal filedetails As CeeStructures.FileDetails, ByVal filename As String)
    'copy contents of file into new ArrayList object that will not be bound to any gridview.
    alFile = New ArrayList(file)
    alFileErrors = New ArrayList
    sFileName = filename
    bHasErrors = False

    ' These are exact string matches. Any other value, including differences in case or spacing,
    ' gives HF.
    If filedetails.echosounders = "DISABLED" Then
        iDepthStatus = CeeEnums.EchoSounderStatus.Disabled
    ElseIf filedetails.echosounders = "(HF + LF)" Then
        iDepthStatus = CeeEnums.EchoSounderStatus.HF_LF
    Else
        iDepthStatus = CeeEnums.EchoSounderStatus.HF
    End If
End Sub

''' <summary>
''' Analyses the file passed to the constructor and then you will have an ArrayList which 
''' only contains records in the correct order.  Additionally, any bad POS 
''' format records will be removed.
''' </summary>
Public Sub performAnalysis()
    Dim bHasBadPos As Boolean = False
    Dim bIsGoodPos As Boolean = True
    ' outArr holds the finished output. posArr holds the current group, from its POS up to the
    ' next good POS, until that POS decides whether the group is kept.
    Dim outArr As ArrayList, posArr As ArrayList
    Dim sLine As String, i As Long
    Try
        outArr = New ArrayList
        posArr = New ArrayList

        ' An empty list skips the loop and leaves alFile empty, with no errors.
        For i = 0 To CInt(alFile.Count - 1)
            sLine = CStr(alFile(CInt(i)))
            If sLine.Length > 0 Then
                Select Case sLine.Chars(0)
                    ' Written straight to outArr, so it lands ahead of any records still held in
                    ' posArr.
                    Case ";"c  '; start of file
                        outArr.Add(sLine)
                    Case "A"c  'start of follow record ?
                        outArr.Add(sLine)
                    Case "P"c  'pos record
                        ' Records before the first POS are held in posArr too. If a bad line comes
                        ' before the first good POS, posArr(0) is the first of those records, not
                        ' a POS.
                        If isGoodPos(sLine) Then
                            'if good pos is found and a previous bad pos or
                            'err is found then the last record written to
                            'outArr would be a position record that is the
                            'start of bad pos record sequence.  Search and
                            'remove bad pos
                            If Not bHasBadPos Then
                                'since no bad pos found then we do not care about
                                'any records between last good pos and this pos
                                'these records should be output
                                outArr.AddRange(posArr)
                            Else
                                'if we previously found bad pos and errs then
                                'record only the first pos which follows the
                                'errs
                                'since last record in posArr would be a good
                                'position and this is the start of a bad pos
                                'sequence then we just need to copy the first
                                'Pos in this sequence to the outArr.
                                If posArr.Count > 0 Then
                                    'if first line is Pos record then
                                    outArr.Add(posArr.Item(0))
                                End If
                                'no longer have a bad Pos so turn off flag
                                bHasBadPos = False
                            End If
                            'reset Pos arraylist
                            'add current line to new Pos arraylist
                            posArr.Clear()
                            posArr.TrimToSize()
                            ' This POS becomes posArr(0). If its group later turns bad, it is the
                            ' only line of the group that is kept.
                            posArr.Add(sLine)
                        Else
                            'if this point is reached then a bad Pos line has
                            'been found but it may still be in the bad data
                            'if condition
                            bHasBadPos = True
                            bHasErrors = True
                            'save error message
                            addError("Incorrect position (POS) line format. (Line : " & CStr(i + 1) & ")")
                        End If

                    ' While a bad sequence is open, depth, non-ES event and time lines are dropped
                    ' with no check or message. Only the first bad line of a group is reported.
                    Case "D"c  'depth record
                        '2006/02/27 it was decided to remove
                        'or no ED? records from processing.  This can
                        'eventually lead to the following parsing problem.
                        '  DEP
                        '  EDT1   <-- problem, expect ED? not ED1
                        '  EDR1
                        'all depths preceded by bad pos are tossed
                        'out ie not stored in a temp file for another
                        'round of analysis.  When analysis is re-run
                        'if a DEPTH record is found then it is assumed
                        'to be a pair and not a sequence.
                        If Not bHasBadPos Then
                            If isGoodDepth(sLine) Then
                                'add line to add list
                                posArr.Add(sLine)
                            Else
                                'if this point is reached then a bad Depth line has
                                'been found but it may still be in the bad data
                                'if condition
                                bHasBadPos = True
                                bHasErrors = True
                                'save error message
                                addError("Incorrect depth line format. (Line : " & CStr(i + 1) & ")")
                            End If
                        End If

                    Case "E"c  'event record
                        ' ES lines are kept with no format check, even inside a bad sequence. They
                        ' are still lost when that group goes bad, because only posArr(0)
                        ' survives.
                        If sLine.Length > 1 AndAlso sLine.Chars(1) = "S"c Then
                            posArr.Add(sLine)
                        Else
                            '2006/02/27 add else if NOT bHasBadPos
                            '               then the bHasBadPos condition above
                            'it can occur that depth lines that preceed the bad
                            'data are saved and we do not want to remove them
                            'only remove depths that follow the bad data.
                            If Not bHasBadPos Then
                                If isGoodEvent(sLine) Then
                                    posArr.Add(sLine)
                                Else
                                    'we know of no good reason to remove all depths
                                    'in a sequence prior to a bad event or err line.
                                    'else remove all event records until next Pos found
                                    bHasBadPos = True
                                    bHasErrors = True
                                    'save error message
                                    addError("Incorrect user event line format. (Line : " & CStr(i + 1) & ")")
                                End If
                            End If
                        End If
                    Case "N"c  'NEWLINE record
                        ' Other N lines are dropped with no error reported.
                        If sLine = "NEWLINE" Then
                            posArr.Add(sLine)
                        End If
                    Case "T"c 't time record
                        '2006/02/27 bug fix for CEE2005-082
                        If Not bHasBadPos Then
                            posArr.Add(sLine)
                        End If
                    ' Unknown lines are reported and dropped, but they do not open a bad sequence,
                    ' so the current group carries on.
                    Case Else
                        bHasErrors = True
                        addError("Bad or unexpected data found. (Line : " & CStr(i + 1) & ")")

                        'currently do nothing with bad data but
                        'don't save bad data to output file.
                End Select '2006/02/17
                'bug fix : blank lines are possible and should be ignored and
                'do not imply a bad Pos line
            End If

            ' Keeps HasErrors true whenever a bad sequence is open.
            If Not bHasErrors Then
                If bHasBadPos Then
                    bHasErrors = True
                End If
            End If
        Next

        'add any unwritten data from the arraylists
        'add any finished sets of records that have not been written to outArr
        'yet.
        If Not bHasBadPos Then
            'have to be careful that data following the last set of good
            'data is not written.  This data is meaningless below the
            'current limit of the editor
            If posArr.Count > 0 Then outArr.Add(posArr.Item(0))
        End If

        ' At this point the last group has added at most its opening POS. If the file ended inside
        ' a bad sequence, it added nothing, not even that POS.
        alFile.Clear()
        alFile.AddRange(outArr)

        outArr = Nothing
        posArr = Nothing
    Catch ex As Exception
        ' If this is reached before the copy-back, alFile still holds the original records and
        ' FileErrorList may be partial.
        MsgBox("Error performing analysis on file: " & sFileName)
        Log.logError(ex, "performAnalysis()")
    End Try
End Sub

Private Sub addError(ByVal errorstr As String)
    If Not alFileErrors Is Nothing Then
        alFileErrors.Add(errorstr)
    End If
End Sub
    
''' <summary>
''' The pattern is built on every call. Any exception returns False, so the line counts as a bad
''' POS.
''' </summary>
Private Function isGoodPos(ByVal line As String) As Boolean
    Dim rxPosLine As Regex
    Dim strPosLine As String

    Try
        strPosLine = Globals.sPOSLineGenericRegEx
        rxPosLine = New Regex(strPosLine)
        isGoodPos = rxPosLine.IsMatch(line)
        rxPosLine = Nothing
    Catch ex As Exception
        isGoodPos = False
    End Try
End Function
    
Private Function isGoodDepth(ByVal line As String) As Boolean
    Dim rxDptLine As Regex
    Dim strErrPosLine As String
    Dim strDptLine As String
    'many errors containing a lot information.  All information in error lines
    'is significant and required.  However, file can be edited and analysed at
    'anytime.  Currently, files have been seen with a series of errors directly
    'after a run of POS followed by a run of HDT's then a run of DEP.
    'If a previous run of Analysis occurred and removed the POS and HDT records
    'then an err record could be followed directly with DEP.
    '
    'we expect
    '  ERR
    '  POS
    '  HDT
    '  DEP 
    'but may find
    '  ERR
    '  DEP
    'Most problems will be caused by ERR?SI which get expanded to 
    '  ERR?SI
    '  POS?? 
    'POS format is longer than DEP and does not match DEP reg ex.  Therefore
    'a DEP can never match a POS but a POS can match either since it is longer
    'so need to skip POS lines within DEP check code.
    '  best to use form XXX?.  We want to be able to tag this file when
    'it's requested.  ie D?? is easy to find but DEP can also match D?? 
    Try
        strErrPosLine = "POS"
        strDptLine = Globals.sDPTLineGenericRegEx

        rxDptLine = New Regex(strDptLine)
        isGoodDepth = rxDptLine.IsMatch(line)

        ' This rejects any line containing POS anywhere, not only at the start.
        If isGoodDepth Then
            'make sure that line is not POS???SI and match filter for DEP
            isGoodDepth = Not (Regex.IsMatch(line, strErrPosLine))
        End If
        rxDptLine = Nothing
    Catch ex As Exception
        isGoodDepth = False
    End Try
End Function

Private Function isGoodEvent(ByVal line As String) As Boolean
    'this regex also covers TFE? lines and ERR? lines which are sometimes
    'valid lines in the file
    'if an ERR? SWPM is found then need a way to also check for TFE1 TFE2 and ERR lines
    'ie  no check for errors at this point cause they are not part of the currently available
    'data for editing.
    'ie first do minimal check when called then do complex check when needed.
    Try
        Dim rxDptLine As New Regex(Globals.sEVENTLineRegEx)

        isGoodEvent = rxDptLine.IsMatch(line)
        rxDptLine = Nothing
    Catch ex As Exception
        isGoodEvent = False
    End Try
End Function

''' <summary>
''' Holds the analysed records only after performAnalysis has run. Before that, it holds the copy
''' taken in the constructor.
''' </summary>
Public ReadOnly Property FileList() As ArrayList
    Get
        Return Me.alFile
    End Get
End Property

Public ReadOnly Property FileErrorList() As ArrayList
    Get
        Return Me.alFileErrors
    End Get
End Property

''' <summary>
''' True once any line has been rejected or found unexpected.
''' </summary>
Public ReadOnly Property HasErrors() As Boolean
    Get
        HasErrors = Me.bHasErrors
    End Get
End Property
End Class
