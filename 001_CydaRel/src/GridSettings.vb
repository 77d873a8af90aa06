' Lets the user keep named sets of seven grid parameters as small text files, pick one from a
' tree, and push its values into the Hceemain form. The form is one shared instance handed out by
' getInstance, and closing only hides it, so its fields survive between uses. getExistingSettings
' fills the tree from the settings folder, and selecting a node runs loadSettings. The Save and
' Delete buttons rebuild the tree afterwards. saveSettings and loadSettings share one file layout:
' one value per line in a fixed order.
Option Explicit On
Public Class GridSettings
    Inherits System.Windows.Forms.Form

    ' Variable Dictionary (alphabetically):
    ' ***************************************************************************
    ' myInstance - pointer to this form
    ' settingsDir - settings directory of current user
    ' settingsExt - getSettings extension for this form

    Private Shared myInstance As GridSettings

    ''' <summary>
    ''' Extension used both to filter the folder listing and to build every path that is saved,
    ''' loaded or deleted.
    ''' </summary>
    Private settingsExt As String = ".bgs"
    ''' <summary>
    ''' Default folder; it must end with a backslash because file names are appended directly to it.
    ''' </summary>
    Private settingsDir As String = Application.StartupPath & "\settings\grid\"
    ''' <summary>
    ''' Private, so instances come only through getInstance.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        InitializeComponent()

        ' Get the current user's setting folder
        ' **********************************************
        If Environment.OSVersion.Version.Major >= 6 Then
            ' When the major OS version is 6 or higher, the folder moves under the user's
            ' documents folder and is created at once. Otherwise the startup-path default stays,
            ' and getExistingSettings creates it when missing.
            settingsDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\SYTAVEL BridaRel\"
            If Not System.IO.Directory.Exists(settingsDir) Then System.IO.Directory.CreateDirectory(settingsDir)
        Else
            'get your standard stuff (XP and lower)
        End If

    End Sub

    ''' <summary>
    ''' Creates the form on the first call and returns that same object afterwards; it stays usable
    ''' because the Closing handler hides the form rather than closing it.
    ''' </summary>
    Public Shared Function getInstance() As GridSettings
        If myInstance Is Nothing Then
            myInstance = New GridSettings
        End If
        Return myInstance
    End Function
    ''' <summary>
    ''' Fills the seven parameter boxes from caller-supplied strings, in the same order the settings
    ''' file uses; the name box and the tree are left as they are.
    ''' </summary>
    Public Sub getParentValues(ByVal zonewidth As String, ByVal cmscale As String, ByVal cm As String, ByVal lat0 As String, ByVal lon0 As String, ByVal northing As String, ByVal easting As String)

        ' Gets the values from the parent's fields and places them in the evaluating variables
        ' *************************************************************************************
        Try
            txtZoneWidth.Text = zonewidth
            txtCMScale.Text = cmscale
            txtCM.Text = cm
            txtLat0.Text = lat0
            txtLon0.Text = lon0
            txtNorthing.Text = northing
            txtEasting.Text = easting

        Catch ex As Exception
            Log.logError(ex, "GridSettings.New()")
        End Try

    End Sub

    Private Sub getExistingSettings()

        ' Reads the existing grid settings
        ' ******************************************
        Dim dirInfo As System.IO.DirectoryInfo
        Dim pointIdx As Integer = 0
        Dim newSetting As System.Windows.Forms.TreeNode
        Dim rootSetting As System.Windows.Forms.TreeNode
        Dim fileinfo As System.IO.FileInfo

        Try
            tvSettings.Nodes.Clear()

            ' Create the root node
            rootSetting = New System.Windows.Forms.TreeNode()
            ' The "ROOT" tag is what loadSettings and the double-click handler check in order to
            ' ignore this header node.
            rootSetting.Tag = "ROOT"
            rootSetting.Text = "Existing Settings"
            tvSettings.Nodes.Add(rootSetting)

            If Not System.IO.Directory.Exists(settingsDir) Then System.IO.Directory.CreateDirectory(settingsDir)

            ' Get the files for the existing settings and place them in the document explorer
            ' **************************************************************************
            dirInfo = New System.IO.DirectoryInfo(settingsDir)
            For Each fileinfo In dirInfo.GetFiles("*" & settingsExt)
                newSetting = New System.Windows.Forms.TreeNode()
                ' The tag keeps the full file name for loading, while the shown text stops at the
                ' first dot, so "North.Zone.bgs" is listed as "North".
                pointIdx = fileinfo.Name.IndexOf(".")
                newSetting.Tag = fileinfo.Name
                newSetting.Text = fileinfo.Name.Substring(0, pointIdx)
                ' Every setting hangs under the single root node, so the tree is two levels deep.
                tvSettings.Nodes(0).Nodes.Add(newSetting)
            Next
            tvSettings.Nodes(0).Expand()

        Catch ex As Exception
            MsgBox("Unable to retrieve existing settings.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "GridSettings.getExistingSettings()")
        End Try

    End Sub

    Private Sub loadSettings()

        ' Loads the selected setting
        ' **********************************************

        Dim linefromfile As String ' line read from the parms file
        Dim confilestream As System.IO.StreamReader
        ' Counts file lines from 1 so each line lands in the box at the same position. Lines past
        ' the seventh are read but ignored, and a short file leaves the later boxes with their
        ' previous values.
        Dim lineidx As Short = 1

        Try
            If tvSettings.SelectedNode Is Nothing Then Exit Sub
            ' Selecting the header node, or having no selection, leaves the boxes unchanged.
            If tvSettings.SelectedNode.Tag = "ROOT" Then Exit Sub

            confilestream = New System.IO.StreamReader(settingsDir & CStr(tvSettings.SelectedNode.Tag))
            linefromfile = confilestream.ReadLine()

            Do While Not linefromfile Is Nothing

                Select Case lineidx
                    Case 1 : txtZoneWidth.Text = linefromfile
                    Case 2 : txtCMScale.Text = linefromfile
                    Case 3 : txtCM.Text = linefromfile
                    Case 4 : txtLat0.Text = linefromfile
                    Case 5 : txtLon0.Text = linefromfile
                    Case 6 : txtNorthing.Text = linefromfile
                    Case 7 : txtEasting.Text = linefromfile
                End Select

                linefromfile = confilestream.ReadLine()
                lineidx += 1
            Loop
            ' The name box takes the node text, so a later Save or Delete works on the file named
            ' after it.
            txtSettingName.Text = tvSettings.SelectedNode.Text

            confilestream.Close()

        Catch ex As Exception
            MsgBox("Unable to load current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "GridSettings.loadSettings()")
        End Try

    End Sub

    Private Sub saveSettings()

        ' Saves the current setting
        ' **********************************************
        Dim confilestream As System.IO.StreamWriter

        Try

            ' An empty name stops the save before the disk is touched; this check uses the raw
            ' text, while validation and the file paths use the trimmed name.
            If txtSettingName.Text = "" Then
                MsgBox("You must enter a name for the setting configuration", MsgBoxStyle.Information)
                txtSettingName.Focus()
                Exit Sub
            End If

            If Not isValidName(Trim(txtSettingName.Text)) Then
                MsgBox("You must enter a valid name for the setting configuration", MsgBoxStyle.Information)
                txtSettingName.Focus()
                Exit Sub
            End If

            ' Ask to qverwrite an existing setting
            ' ************************************************
            If System.IO.File.Exists(settingsDir & "\" & Trim(txtSettingName.Text) & settingsExt) Then
                ' Answering No keeps the existing file and returns focus to the name box;
                ' answering Yes deletes it before the new one is written.
                If MessageBox.Show("There is already a configuration setting with the name " & txtSettingName.Text & settingsExt & vbCrLf & _
                                   "Do you wish to overwrite it?", _
                                   "Confirm Overwrite", MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    txtSettingName.Focus()
                    Exit Sub
                Else
                    System.IO.File.Delete(settingsDir & Trim(txtSettingName.Text) & settingsExt)
                End If
            End If

            ' The seven values are written one per line in the order loadSettings reads them, so
            ' changing the order or count here needs the same change there.
            confilestream = New System.IO.StreamWriter(settingsDir & Trim(txtSettingName.Text) & settingsExt)
            confilestream.WriteLine(txtZoneWidth.Text)
            confilestream.WriteLine(txtCMScale.Text)
            confilestream.WriteLine(txtCM.Text)
            confilestream.WriteLine(txtLat0.Text)
            confilestream.WriteLine(txtLon0.Text)
            confilestream.WriteLine(txtNorthing.Text)
            confilestream.WriteLine(txtEasting.Text)
            confilestream.Close()

        Catch ex As Exception
            MsgBox("Unable to save current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "GridSettings.saveSettings()")
        End Try

    End Sub

    Private Sub deleteSettings()

        ' Deletes the current setting
        ' **********************************************

        If MsgBox("Are you sure you wish to delete this setting?", MsgBoxStyle.OkCancel, "Confirm Delete Settings") <> MsgBoxResult.Cancel Then
            ' The file is chosen from the name box, not from the selected node, and any answer
            ' other than Cancel goes ahead. File.Delete raises no error when the file does not
            ' exist, so a name with no matching file passes silently.
            Try
                System.IO.File.Delete(settingsDir & Trim(txtSettingName.Text) & settingsExt)

            Catch ex As Exception
                MsgBox("Unable to delete current setting.", MsgBoxStyle.Exclamation)
                Log.logError(ex, "GridSettings.deleteSettings()")
            End Try
        End If

    End Sub

    Private Sub clearFields()

        ' Clears the fields
        ' **********************************************
        txtZoneWidth.Text = ""
        txtCMScale.Text = ""
        txtCM.Text = ""
        txtLat0.Text = ""
        txtLon0.Text = ""
        txtNorthing.Text = ""
        txtEasting.Text = ""
        txtSettingName.Text = ""
        ' Leaves focus in the name box, ready for a new setting name.
        txtSettingName.Focus()

    End Sub

    Private Sub useSetting()

        ' Sends the values to the HCEE grid settings variables
        ' **********************************************
        Try
            ' Values are copied as text without checks, so whatever the boxes hold, even blanks,
            ' replaces the Hceemain fields.
            Hceemain.txtZoneWidth.Text = txtZoneWidth.Text
            Hceemain.txtCMScale.Text = txtCMScale.Text
            Hceemain.txtCM.Text = txtCM.Text
            Hceemain.txtLat0.Text = txtLat0.Text
            Hceemain.txtLon0.Text = txtLon0.Text
            Hceemain.txtNorthing.Text = txtNorthing.Text
            Hceemain.txtEasting.Text = txtEasting.Text

        Catch ex As Exception
            MsgBox("Unable to use current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "GridSettings.useSetting()")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        deleteSettings()
        ' Rebuilding the tree drops the deleted entry, and clearing the fields afterwards removes
        ' the values that were loaded from it.
        getExistingSettings()
        clearFields()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        saveSettings()
        ' The tree is rebuilt even when the save was refused or failed, which simply relists the
        ' folder.
        getExistingSettings()

    End Sub

    Private Sub btnUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUse.Click

        ' Closing only hides the form, so getInstance can show it again with its current fields.
        useSetting()
        Me.Close()

    End Sub

    Private Sub GridSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Loads the form and retrieves the current settings
        ' **********************************************
        Hgridsettings = Me
        ' Load fires only before the first display, so after a hide and reshow the tree keeps its
        ' last contents until Save or Delete rebuilds it.
        getExistingSettings()

    End Sub

    Private Sub GridSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' When we close the form, we need to make sure that it points to nothing
        ' ***********************************************************************
        e.Cancel = True
        ' With the close cancelled, the form is only hidden, keeping the single instance alive for
        ' getInstance; only the Hgridsettings reference is cleared.
        Hgridsettings = Nothing
        Me.Hide()

    End Sub

    Private Sub tvSettings_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSettings.AfterSelect

        ' Handles a select of a different setting
        ' **********************************************
        loadSettings()

    End Sub

    Private Sub tvSettings_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSettings.DoubleClick

        ' Uses the same guard as loadSettings, so double-clicking the header or empty space does
        ' nothing. Otherwise the chosen setting is applied and the form is hidden.
        If Not tvSettings.SelectedNode Is Nothing AndAlso tvSettings.SelectedNode.Tag <> "ROOT" Then
            useSetting()
            Me.Close()
        End If

    End Sub

End Class
