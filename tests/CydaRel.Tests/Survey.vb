Imports System.Reflection
Imports CydaRel

''' <summary>
''' Runs an Evlatec-mode conversion the way ceeMain.processSelectedData does: header details
''' from FileUtils, the wizard's default grid and spheroid, Globals.summary, then
''' FileUtils.createOutputFile. Each run works in a new folder.
''' </summary>
Public Module Survey

    Public Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "cydarel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Function CopySample(ByVal name As String, ByVal dir As String) As String
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "cee", name), Path.Combine(dir, name))
        Return dir
    End Function

    ''' <summary>The wizard's UTM and WGS-84 defaults (displayUTM, displayWGS84).</summary>
    Public Function DefaultGrid() As CeeStructures.GridDetails
        Dim gd As CeeStructures.GridDetails
        gd.zoneWidth = 6 : gd.zoneNo = 56 : gd.cm = 153 : gd.cmscale = 0.9996
        gd.falseEasting = 500000 : gd.falseNorthing = 10000000 : gd.lat0 = 0 : gd.lon0 = 153
        Return gd
    End Function

    Public Function DefaultSpheroid() As CeeStructures.SpheroidDetails
        Dim sd As CeeStructures.SpheroidDetails
        sd.a = 6378137 : sd.flattening = 298.257223563
        Return sd
    End Function

    ''' <summary>Converts one sample and returns the output folder.</summary>
    Public Function Convert(ByVal sample As String, ByVal format As String, ByVal filter As String, Optional ByVal interpolation As Boolean = False) As String
        Dim dir As String = CopySample(sample, NewFolder())
        Dim os As CeeStructures.OutputSettings
        os.filter = filter
        os.interpolation = interpolation
        os.rtkantenna = "n/a"
        Dim header As New FileUtils(sample, dir)
        header.extractHeaderDetails()
        Globals.summary = New ProcessSummary(New ArrayList({dir & "\" & sample}), header.headerDetails, DefaultGrid(), DefaultSpheroid(), os)
        Dim utils As New FileUtils(sample, dir, dir, False)
        utils.createOutputFile(format, header.headerDetails, DefaultGrid(), DefaultSpheroid(), os)
        Globals.summary.createSummary()
        Return dir
    End Function

    Public Function ReadLines(ByVal dir As String, ByVal name As String) As String()
        Return File.ReadAllLines(Path.Combine(dir, name))
    End Function

    ''' <summary>
    ''' Runs the action and answers each message box that it shows with the box's last button (OK,
    ''' or No); returns the boxes' texts in order.
    ''' </summary>
    Public Function Answering(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box)))
                        CType(box.GetType().GetField("buttons", flags).GetValue(box), Button()).Last(Function(b) b IsNot Nothing).PerformClick()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>The text of the summary that createSummary wrote into the folder.</summary>
    Public Function SummaryText(ByVal dir As String) As String
        Return File.ReadAllText(Directory.GetFiles(dir, "*Summary*.txt")(0))
    End Function

End Module
