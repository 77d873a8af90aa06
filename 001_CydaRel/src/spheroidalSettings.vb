' Keeps named sets of nine values (shown in txtDx through txtScale) as small text files, lists
' them in a tree, and copies the chosen set into the matching fields of Globals.Hceemain. Each
' file holds one value per line in a fixed order, and saveSettings writes that order while
' loadSettings reads it back. The form is a single shared instance from getInstance, and closing
' only hides it, so field contents and the file list persist between uses. The tree's root node is
' tagged "ROOT" so that loading, using and double-clicking can tell it apart from a real setting.
Imports System.IO

Partial Public Class SpheroidalSettings : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Held for the process lifetime; the constructor is private, so getInstance is the only way to
    ''' obtain the form.
    ''' </summary>
    Private Shared myInstance As SpheroidalSettings
    Dim settingsExt As String = ".bss"
    ''' <summary>
    ''' Default location under the application folder; the constructor may replace it with a
    ''' per-user folder.
    ''' </summary>
    Dim settingsDir As String = Application.StartupPath & "\settings\spheroid\"

#Region " Windows Form Designer generated code "

    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' On OS major version 6 or higher, settings move under the user's Personal folder, and
        ' that folder is created up front.
        If System.Environment.OSVersion.Version.Major >= 6 Then
            settingsDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\CEE BridaRel\settings\spheroid\"
            If Not Directory.Exists(settingsDir) Then

                Directory.CreateDirectory(settingsDir)
            End If
        End If

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Creates the form lazily on the first call and returns the same object afterwards; because
    ''' closing hides instead of disposing, the instance stays usable.
    ''' </summary>
    Public Shared Function getInstance() As SpheroidalSettings
        If myInstance Is Nothing Then
            myInstance = New SpheroidalSettings()
        End If
        Return myInstance
    End Function

    ''' <summary>
    ''' Fills the nine fields from the caller's strings, in the same order the setting files use.
    ''' </summary>
    Public Sub getParentValues(ByVal dx As String, ByVal dy As String, ByVal dz As String, ByVal rx As String, ByVal ry As String, ByVal rz As String, ByVal a As String, ByVal oneonf As String, ByVal scale As String)
        Try
            txtDx.Text = dx
            txtDy.Text = dy
            txtDz.Text = dz
            txtRx.Text = rx
            txtRy.Text = ry
            txtRz.Text = rz
            txtA.Text = a
            txt1F.Text = oneonf
            txtScale.Text = scale
        Catch ex As Exception
            Log.logError(ex, "SpheroidalSettings.New()")
        End Try
    End Sub

    Private Sub SpheroidalSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Publishes this form through Globals on load; the Closing handler clears it again.
        Globals.Hspheroidsettings = Me
        getExistingSettings()
    End Sub

    Private Sub getExistingSettings()
        Try
            ' Rebuilds the tree from scratch, so repeated calls after a save or delete do not
            ' duplicate nodes.
            tvSettings.Nodes.Clear()
            Dim rootNode As New TreeNode()
            rootNode.Tag = "ROOT"
            rootNode.Text = "Existing Settings"
            tvSettings.Nodes.Add(rootNode)

            ' Files with the settings extension are listed under the "Existing Settings" node.

            If Not (System.IO.Directory.Exists(settingsDir)) Then
                System.IO.Directory.CreateDirectory(settingsDir)
            End If

            Dim myDir As New DirectoryInfo(settingsDir)
            Dim myFile As FileInfo
            Dim childNode As TreeNode
            Dim i As Integer = 0

            ' Each child keeps the full file name in Tag for loading and shows the part before the
            ' first dot, so "utm.v2.bss" appears as "utm".
            For Each myFile In myDir.GetFiles("*" & settingsExt)
                childNode = New TreeNode()
                i = myFile.Name.IndexOf(".")
                childNode.Tag = myFile.Name
                childNode.Text = myFile.Name.Substring(0, i)
                tvSettings.Nodes(0).Nodes.Add(childNode)
            Next
            tvSettings.Nodes(0).Expand()
        Catch ex As Exception
            MsgBox("Unable to retrieve existing settings.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "SpheroidalSettings.getExistingSettings()")
        End Try
    End Sub

    Private Sub loadSettings()
        Dim strInput As String
        Dim x As Short = 1
        Try
            If tvSettings.SelectedNode Is Nothing Then
                Exit Sub
            ElseIf tvSettings.SelectedNode.Tag = "ROOT" Then
                Exit Sub
            End If
            ' Clearing first means a file with fewer than nine lines leaves the remaining fields
            ' blank, rather than keeping values from the previously selected setting.
            clearFields()
            Dim sr As StreamReader = New StreamReader(settingsDir & CStr(tvSettings.SelectedNode.Tag))
            strInput = sr.ReadLine
            While Not (strInput Is Nothing)
                ' The line number picks the field. With a 7-line file, txtDx through txtA are
                ' filled while txt1F and txtScale stay empty, and any lines past the ninth are
                ' read but ignored.
                Select Case x
                    Case 1
                        txtDx.Text = strInput
                    Case 2
                        txtDy.Text = strInput
                    Case 3
                        txtDz.Text = strInput
                    Case 4
                        txtRx.Text = strInput
                    Case 5
                        txtRy.Text = strInput
                    Case 6
                        txtRz.Text = strInput
                    Case 7
                        txtA.Text = strInput
                    Case 8
                        txt1F.Text = strInput
                    Case 9
                        txtScale.Text = strInput
                End Select
                strInput = sr.ReadLine
                x += 1
            End While
            ' Sets the name after the fields are filled because clearFields blanked it, so a later
            ' save or delete targets this file.
            txtSettingName.Text = tvSettings.SelectedNode.Text
            sr.Close()
        Catch ex As Exception
            MsgBox("Unable to load current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "SpheroidalSettings.loadSettings()")
        End Try
    End Sub

    Private Sub saveSettings()
        Try
            ' The empty check uses the raw text, and the name check and file paths use the trimmed
            ' text.
            If txtSettingName.Text = "" Then
                MsgBox("You must enter a name for the setting configuration", MsgBoxStyle.Information)
                txtSettingName.Focus()
                Exit Sub
            End If
            If Not Globals.isValidName(Trim(txtSettingName.Text)) Then
                MsgBox("You must enter a valid name for the setting configuration", MsgBoxStyle.Information)
                txtSettingName.Focus()
                Exit Sub
            End If

            If File.Exists(settingsDir & "\" & Trim(txtSettingName.Text) & settingsExt) Then
                If MessageBox.Show("There is already a configuration setting with the name " & txtSettingName.Text & settingsExt & vbCrLf & _
                                    "Do you wish to overwrite it?", _
                                    "Confirm Overwrite", MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Exclamation) = DialogResult.No Then
                    txtSettingName.Focus()
                    Exit Sub
                Else
                    ' The existing file is removed only after the user confirms; choosing No
                    ' leaves it untouched and skips the write.
                    File.Delete(settingsDir & Trim(txtSettingName.Text) & settingsExt)
                End If
            End If
            ' Writes the nine values in the exact order loadSettings expects them back.
            Dim sw As StreamWriter = New StreamWriter(settingsDir & Trim(txtSettingName.Text) & settingsExt)
            sw.WriteLine(txtDx.Text)
            sw.WriteLine(txtDy.Text)
            sw.WriteLine(txtDz.Text)
            sw.WriteLine(txtRx.Text)
            sw.WriteLine(txtRy.Text)
            sw.WriteLine(txtRz.Text)
            sw.WriteLine(txtA.Text)
            sw.WriteLine(txt1F.Text)
            sw.WriteLine(txtScale.Text)
            sw.Close()
        Catch ex As Exception
            MsgBox("Unable to save current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "SpheroidalSettings.saveSettings()")
        End Try
    End Sub

    Private Sub deleteSettings()
        ' Asks for confirmation outside the Try block, so cancelling ends the call before any file
        ' is touched.
        If MsgBox("Are you sure you wish to delete this setting?", _
                        MsgBoxStyle.OkCancel, "Confirm Delete Settings") _
                        = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Try
            ' Deletes the file named by the name box rather than by the selected node; File.Delete
            ' does not throw when the file is absent.
            System.IO.File.Delete(settingsDir & Trim(txtSettingName.Text) & settingsExt)
        Catch ex As Exception
            MsgBox("Unable to delete current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "SpheroidalSettings.deleteSettings()")
        End Try

    End Sub

    Private Sub clearFields()
        txtDx.Text = ""
        txtDy.Text = ""
        txtDz.Text = ""
        txtRx.Text = ""
        txtRy.Text = ""
        txtRz.Text = ""
        txtA.Text = ""
        txt1F.Text = ""
        txtScale.Text = ""
        txtSettingName.Text = ""
        ' Moves focus to the name box so a new setting can be named right away.
        txtSettingName.Focus()
    End Sub

    ''' <summary>
    ''' Copies every field to the main form; any exception while doing so is caught, reported and
    ''' logged here.
    ''' </summary>
    Private Sub useSetting()
        Try
            Globals.Hceemain.txtDx.Text = txtDx.Text
            Globals.Hceemain.txtDy.Text = txtDy.Text
            Globals.Hceemain.txtDz.Text = txtDz.Text
            Globals.Hceemain.txtRx.Text = txtRx.Text
            Globals.Hceemain.txtRy.Text = txtRy.Text
            Globals.Hceemain.txtRz.Text = txtRz.Text
            Globals.Hceemain.txtScale.Text = txtScale.Text
            Globals.Hceemain.txtA.Text = txtA.Text
            Globals.Hceemain.txt1F.Text = txt1F.Text
        Catch ex As Exception
            MsgBox("Unable to use current setting.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "SpheroidalSettings.useSetting()")
        End Try
    End Sub

    Private Sub setFlatteningLength()
        ' Caps the value at 13 characters. Assigning Text raises TextChanged again, but the second
        ' pass sees exactly 13 characters and stops, so a 15-character entry settles at its first
        ' 13.
        If txt1F.Text.Length > 13 Then
            txt1F.Text = txt1F.Text.Substring(0, 13)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        deleteSettings()
        ' Reloads the list so the deleted file disappears, then clears the fields that showed it.
        getExistingSettings()
        clearFields()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        saveSettings()
        ' Reloads the list so a newly saved name shows up in the tree.
        getExistingSettings()
    End Sub

    Private Sub tvSettings_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSettings.AfterSelect
        loadSettings()
    End Sub

    Private Sub tvSettings_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSettings.DoubleClick
        ' Same as the Use button, but a double-click on the root node or with nothing selected
        ' does nothing.
        If Not tvSettings.SelectedNode Is Nothing AndAlso tvSettings.SelectedNode.Tag <> "ROOT" Then
            useSetting()
            Me.Close()
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        clearFields()
        txtSettingName.Focus()
    End Sub

    Private Sub btnUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUse.Click
        useSetting()
        Me.Close()
    End Sub

    Private Sub SpheroidalSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancels the close and hides the form instead, keeping the shared instance alive for
        ' getInstance.
        e.Cancel = True
        Globals.Hspheroidsettings = Nothing
        Me.Hide()
    End Sub

    Private Sub txt1F_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt1F.TextChanged
        setFlatteningLength()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

End Class
