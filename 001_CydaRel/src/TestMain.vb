' Provides a test window that lets the user pick a directory, then writes a start banner with the
' current date and time into a progress box. On load the form registers itself in
' Globals.Htestmain. The Done button hides this form and shows Globals.Hceemain, so that shared
' reference must already be set before Done is clicked. getInstance lazily creates one shared
' instance of the form.
Option Strict Off
Option Explicit On
Partial Public Class TestMain

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub openFolderDialog()
        Dim browseFolderDialog As New FolderBrowserDialog

        Try
            'can't create new folder
            browseFolderDialog.ShowNewFolderButton = False

            ' The text box's current value seeds the dialog's starting folder, so a previously
            ' chosen path reopens there.
            Dim selectedFolder As String = txtTestDir.Text

            'if the user cancels, then return
            browseFolderDialog.Description = "Please select or create a folder to download file(s)"
            browseFolderDialog.SelectedPath = selectedFolder
            ' Any result other than OK, such as Cancel or closing the dialog, leaves txtTestDir
            ' unchanged.
            If Not browseFolderDialog.ShowDialog = DialogResult.OK Then
                Return
            End If

            txtTestDir.Text = browseFolderDialog.SelectedPath
        Catch ex As Exception
            ' Exceptions are logged rather than rethrown, so a dialog failure does not close the
            ' form.
            Log.logError(ex, "TestMain.openFolderDialog()")
        End Try
    End Sub

    Private Sub addProgressLine(ByVal line As String)
        ' Appending vbCrLf keeps each progress entry on its own line.
        Me.txtProgress.AppendText(line & vbCrLf)
    End Sub

    Private Shared myInstance As TestMain
    Public Shared Function getInstance() As TestMain
        ' The form is created on the first call, and later calls return that same form.
        If myInstance Is Nothing Then
            myInstance = New TestMain
        End If
        Return myInstance
    End Function

    Private Sub TestMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Globals.Htestmain = Me
        Me.Show()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        txtProgress.Clear()
        addProgressLine("Starting Test...")
        addProgressLine("Date : " & Date.Now.ToShortDateString)
        addProgressLine("Time : " & Date.Now.ToShortTimeString)
    End Sub

    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click

    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        ' Hiding instead of closing keeps the form and its contents alive for later reuse.
        Me.Hide()
        Globals.Hceemain.Show()
        Globals.Hceemain.BringToFront()
    End Sub

    Private Sub btnDirBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirBrowse.Click
        openFolderDialog()
    End Sub
End Class
