Option Strict Off
Option Explicit On

Module Globals

#Region "Enumerations"
    '''
    ''' Masterfile Types
    '''
    Public version As String = "4.2.0"
    Public feCPR As String = ".CPR"
    Public feCPI As String = ".CPI"
    Public feCME As String = ".CME"
    Public feCHF As String = ".CHF"
    Public feCLF As String = ".CLF"
    Public feCPO As String = ".CPO"
    Public feLAT As String = ".CLY"
    Public feRAW As String = ".RAW" 'different for disp masters
    Public summary As ProcessSummary
    ''' <summary>
    ''' Shared flag set by success() and fail() and read through getStatus().
    ''' </summary>
    Public status As Boolean
    Public Hceemain As ceeMain
    Public Htestmain As TestMain
    Public Hgridsettings As GridSettings
    Public Hspheroidsettings As SpheroidalSettings

    ''' <summary>
    ''' Matches from the start of a POS line: a number from 1 upward, hh:mm:ss with optional
    ''' fraction, a dd/mm/yy date, then LAT and LON with four decimals and hemisphere, HDG, SPD,
    ''' DIF, HGT, optional SEP, DPT and TSS groups, HDP and SVS. Text after SVS is not checked.
    ''' </summary>
    Public sPOSLineGenericRegEx As String = "^POS [1-9][0-9]* [0-2][0-9]:[0-5][0-9]:[0-5][0-9]" _
        + "(\.[0-9][0-9]*)* [0-3][0-9]/[0-1][0-9]/[0-9][0-9] LAT[ ]+[0-9]*[ ]+[0-9]*[ ]+[0-9]+\.[0-9]{4} (S|N) LON[ ]+[0-9]*[ ]+[0-9]*[ ]+[0-9]+\.[0-9]{4} (E|W) " _
        + "HDG[ ]+[-]*[0-9]+\.[0-9]+ SPD[ ]+[-]*[0-9]+\.[0-9]* DIF[ ]+[(].[)] HGT[ ]+[-]*[0-9]+\.[0-9]*[ ]+(SEP[ ]+[-]*[0-9]+\.[0-9]+[ ]+)*" _
        + "(DPT[ ]+[-]*[0-9]+\.[0-9]{2}[ ]+([-]*[0-9]+\.[0-9]{2}[ ]+)*)*(TSS[ ]+[-]*[0-9]+\.[0-9]{2}[ ]+)*HDP[ ]+[-]*[0-9]+\.[0-9]+[ ]+SVS[ ]+[0-9]+"
    Public sDPTLineGenericRegEx As String = "^DPT[ ]+[-]*[0-9]+\.[0-9]{2}([ ]+[-]*[0-9]+\.[0-9]{2})*([ ]+[-]*[0-9]+\.[0-9]{2})*"
    Public sEVENTLineRegEx As String = "^EVENT[ ]+[0-9]+"
    Public sTIDELineRegEx As String = "^TIDE[ ]+[0-9]+\.[0-9]{2}"
    Public Sub populateBaudRates(ByVal box As ComboBox)
        Dim names() As String = {"4800", "9600", "19200", "38400", "57600", "115200"}
        Try
            box.Items.Clear()

            For i As Integer = 0 To names.Length - 1
                box.Items.Add(names(i))
            Next

            ' Index 4 selects "57600" as the default.
            box.SelectedIndex = 4
        Catch ex As Exception
            Log.logError(ex, "Globals.populateBaudRates()")
        End Try
    End Sub

    ''' 
    ''' Load the Data Filtering options into provided Combo Box, e.g. none, remove POS lines, remove Manual entries
    ''' 
    Public Sub populateFilters(ByVal box As ComboBox)
        Dim names() As String = {"NO Filter", "POS Lines", "Manual Events"}
        Try
            box.Items.Clear()

            For i As Integer = 0 To names.Length - 1
                box.Items.Add(names(i))
            Next

            box.SelectedIndex = 0
        Catch ex As Exception
            Log.logError(ex, "Globals.populateFilters()")
        End Try
    End Sub

    Public Sub populateOutputs(ByVal box As ComboBox)
        Dim names() As String = {"Evlatec", "HYPACK", "HYPACK RTK"}
        Try
            box.Items.Clear()

            For i As Integer = 0 To names.Length - 1
                box.Items.Add(names(i))
            Next

            box.SelectedIndex = 0
        Catch ex As Exception
            Log.logError(ex, "Globals.populateOutputs()")
        End Try
    End Sub

    Public Sub populatePortsAvailable(ByVal box As ComboBox)
        Dim names As New Queue
        Try
            names = getPorts()

            box.Items.Clear()
            ' The loop bound is read once, so dequeuing inside the loop still adds every port. If
            ' getPorts returned Nothing, or the list is empty at SelectedIndex = 0, the exception
            ' is logged and the box is left as it is.
            For i As Integer = 0 To names.Count - 1
                box.Items.Add(CStr(names.Dequeue))
            Next

            box.SelectedIndex = 0
        Catch ex As Exception
            Log.logError(ex, "Globals.populatePortsAvailable()")
        End Try

    End Sub

    ''' 
    ''' Get the ports from the Registry
    ''' 
    ''' Queue
    Public Function getPorts() As Queue
        'read the registry of keys for the available ports
        'works in xp only
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim regkeyvaluenames() As String
        Dim regkeypath As String = "HARDWARE\DEVICEMAP\SERIALCOMM\"
        Dim ports As New Queue  'queue to hold the comm port names
        Dim i As Integer = 0
        Try
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regkeypath)
            regkeyvaluenames = regkey.GetValueNames
            For i = 0 To regkey.ValueCount - 1
                ' Adds the value data (the port name), not the registry value name.
                ports.Enqueue(CStr(regkey.GetValue(regkeyvaluenames(i))))
            Next
            regkey.Close()
            ' If the key is missing, regkey is Nothing and the exception path returns Nothing
            ' instead of a queue.
            Return ports

        Catch ex As Exception
            Log.logError(ex, "Globals.getPorts()")
        End Try
    End Function

    Public Function isValidName(ByVal name As String) As Boolean
        Dim illegalCharacters As String = " .,:;'|\/=+{}[]?<>"
        Dim i As Integer = 0
        Try

            For i = 0 To illegalCharacters.Length - 1
                ' Any one listed character, including a space, rejects the name. A Nothing name is
                ' logged and gives False.
                If name.IndexOf(illegalCharacters(i)) <> -1 Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Log.logError(ex, "Globals.isValidName()")
        End Try
    End Function

    '''
    ''' Round a string formatted double to a particular no of dp
    ''' 
    Public Function roundStrDbl(ByVal instr As String, ByVal dp As Short) As String
        Try
            ' Decimal.Round rounds halves to even by default, so "2.125" to 2 dp gives 2.12. The
            ' Double is returned as a String, so trailing zeros drop: "2.50" comes back as "2.5".
            ' Non-numeric input is logged and returns Nothing.
            Return Convert.ToDouble(Decimal.Round(CDec(instr), dp))
        Catch ex As Exception
            Log.logError(ex, "Globals.roundStrDbl()")
        End Try
    End Function

    '''
    ''' Get the seconds from midnight for the supplied time
    ''' 
    Public Function getSecondsFromMidnight(ByVal intime As String) As Double
        Dim secondsfrommidnight As Double
        Try
            Dim timeparts() As String = Split(intime, ":")
            ' Example: "12:30:15.5" gives 12*3600 + 30*60 + 15.5 = 45015.5. Fewer than three
            ' colon-separated parts throws, which is logged, and the function returns 0.
            secondsfrommidnight = CInt(timeparts(0)) * 60 * 60 + CInt(timeparts(1)) * 60 + CDbl(timeparts(2))

            Return secondsfrommidnight
        Catch ex As Exception
            Log.logError(ex, "Globals.getSecondsFromMidnight()")
        End Try
    End Function

    '''
    ''' Converts raw input number into string formatted with dp e.g. "34.4500"
    ''' can also handle rawno such as 0 or 4.0
    ''' raw input = 4.0 returns "4.0000"
    ''' Rounds the decimal places required.
    ''' wholepartplaces = the number of places before the decimal e.g. 1234.5 = 4 places, 4.0 = 1 place
    ''' decimalplaces = the number of places after the decimal e.g. 23.45 = 2 places
    ''' 
    Public Function formatter(ByVal rawno As Double,
                              ByVal wholepartplaces As Short,
                              ByVal decimalplaces As Short) As String

        Dim itemast As String
        Dim increment As Short = -1
        Dim datastring As String
        Dim itemaststr As String
        Dim dpiterator As Short = 0
        Try
            ' Plain digits with a "." whatever the culture; no exponent form.
            itemaststr = rawno.ToString("0.###############", Globalization.CultureInfo.InvariantCulture)
            increment = itemaststr.IndexOf(".")
            If (increment = -1) Then  'non decimal number. Add decimal point and necessary zeros.
                If (decimalplaces > 0) Then
                    itemaststr = itemaststr & "."
                    For dpiterator = 0 To decimalplaces - 1
                        itemaststr = itemaststr & "0"
                    Next
                End If
            Else 'decimal number. Add Decimal point and necessary zeros.
                itemast = itemaststr.Substring(increment + 1)
                If (itemast.Length > decimalplaces) Then 'round to required number of decimal places.
                    ' Rounding to 0 dp drops the point entirely, e.g. 2.6 gives "3", which is why
                    ' the point is searched for again below.
                    itemaststr = Decimal.Round(CDec(rawno), decimalplaces).ToString(Globalization.CultureInfo.InvariantCulture)
                End If

                'recalculate the increment
                increment = itemaststr.IndexOf(".")
                'itemycontent is deliberately formatted without datepoint.
                If (increment = -1) Then
                    If (decimalplaces > 0) Then
                        itemaststr = itemaststr & "."
                        For dpiterator = 0 To decimalplaces - 1
                            itemaststr = itemaststr & "0"
                        Next
                    End If
                End If

                'If the result does not have enough zeros at desired decimal places add some more.
                itemast = itemaststr.Substring(increment + 1)
                ' Runs zero times when there are already enough decimals. Example: 34.45 with 4 dp
                ' adds two zeros, giving "34.4500".
                For dpiterator = 1 To decimalplaces - itemast.Length
                    itemaststr = itemaststr & "0"
                Next
            End If

            'put in the leading zeros.
            datastring = itemaststr
            Dim dataparts() As String = Split(datastring, ".")
            ' PadLeft pads with spaces to a total width of wholepartplaces; a longer whole part is
            ' left unchanged. Example: "4.0000" with 3 places becomes "  4.0000".
            dataparts(0) = dataparts(0).PadLeft(wholepartplaces)
            If (dataparts.Length > 1) Then
                datastring = dataparts(0) & "." & dataparts(1)
            Else
                datastring = dataparts(0)
            End If

            Return datastring
        Catch ex As Exception
            ' After the message and log, the function returns Nothing.
            MsgBox("Error formatting numeric value.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Globals.formatter()")
        End Try
    End Function

    '''
    ''' Remove any blank values from the supplied array and returns the resulting ArrayList
    ''' 
    Public Function removeBlankValues(ByVal values() As String) As ArrayList
        Dim i As Integer

        Dim goodvalues As New ArrayList
        Try
            For i = 0 To values.Length - 1
                ' In VB a Nothing element also equals "", so it is removed too. Whitespace-only
                ' entries are kept.
                If Not (values(i) = "") Then
                    goodvalues.Add(values(i))
                End If
            Next
            Return goodvalues
        Catch ex As Exception
            Log.logError(ex, "Globals.removeBlankValues()")
        End Try
    End Function

    Public Sub savePreferences(ByVal preferences As ArrayList)
        Dim i As Integer
        Dim filename As String = "ceeprefs.dat"
        Dim filepath As String = ""

        If (Environment.OSVersion.Version.Major < 6) Then  'xp
            filepath = Application.StartupPath & "\preferences\"
        Else
            filepath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            ' File.Exists is False for a directory, so this branch runs every time.
            ' CreateDirectory leaves an existing folder as it is.
            If (System.IO.File.Exists(filepath & "\" & "CEE BridaRel") = False) Then
                My.Computer.FileSystem.CreateDirectory(filepath & "\" & "CEE BridaRel")
                filepath = filepath & "\CEE BridaRel\"
            End If
        End If


        Try
            'Write the ArrayList.
            Dim sr As New System.IO.StreamWriter(filepath & filename, False)

            For i = 0 To preferences.Count - 1
                sr.WriteLine((preferences(i)))
            Next
            sr.Close()
        Catch ex As Exception
            MsgBox("Error : Unable to store user preferences.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Globals.savePreferences()")
        End Try
    End Sub

    Public Function loadPreferences() As ArrayList
        Dim i As Integer
        Dim prefs As New ArrayList
        Dim filename As String = "ceeprefs.dat"
        Dim filepath As String = Application.StartupPath & "\preferences\"

        If (Environment.OSVersion.Version.Major < 6) Then  'xp
            filepath = Application.StartupPath & "\preferences\"
        Else
            filepath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\CEE BridaRel\"
        End If

        Dim count As Integer = 5 'no of items in the preference array. highest index in startat 0, therefore count = 5 for 6 entries
        Try
            'Read the ArrayList.
            If (System.IO.File.Exists(filepath & filename) = False) Then
                ' Callers get Nothing, not an empty list, when no preferences have been saved.
                Return Nothing
            End If

            Dim sr As New System.IO.StreamReader(filepath & filename)

            ' Reads exactly six lines, in the order savePreferences wrote them. Past the end,
            ' ReadLine gives Nothing, so a short file yields Nothing entries rather than an error.
            For i = 0 To count
                prefs.Add(sr.ReadLine())
            Next
            sr.Close()

            Return prefs

        Catch ex As Exception
            MsgBox("Error : Unable to load user preferences.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Globals.loadPreferences()")
        End Try


    End Function

    Public Function getStatus() As Boolean
        Return status
    End Function

    Public Sub fail()
        status = False
    End Sub

    Public Sub success()
        status = True
    End Sub

#End Region

End Module
