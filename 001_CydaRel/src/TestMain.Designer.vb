Partial Public Class TestMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbDirBrowseStep1 = New System.Windows.Forms.GroupBox
        Me.btnDirBrowse = New System.Windows.Forms.Button
        Me.txtTestDir = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnReport = New System.Windows.Forms.Button
        Me.btnDone = New System.Windows.Forms.Button
        Me.txtProgress = New System.Windows.Forms.TextBox
        Me.gbDirBrowseStep1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbDirBrowseStep1
        '
        Me.gbDirBrowseStep1.Controls.Add(Me.btnDirBrowse)
        Me.gbDirBrowseStep1.Controls.Add(Me.txtTestDir)
        Me.gbDirBrowseStep1.Location = New System.Drawing.Point(12, 16)
        Me.gbDirBrowseStep1.Name = "gbDirBrowseStep1"
        Me.gbDirBrowseStep1.Size = New System.Drawing.Size(568, 56)
        Me.gbDirBrowseStep1.TabIndex = 11
        Me.gbDirBrowseStep1.TabStop = False
        Me.gbDirBrowseStep1.Text = "Test Directory"
        '
        'btnDirBrowse
        '
        Me.btnDirBrowse.Location = New System.Drawing.Point(440, 24)
        Me.btnDirBrowse.Name = "btnDirBrowse"
        Me.btnDirBrowse.Size = New System.Drawing.Size(64, 20)
        Me.btnDirBrowse.TabIndex = 2
        Me.btnDirBrowse.Text = "Browse..."
        '
        'txtTestDir
        '
        Me.txtTestDir.Enabled = False
        Me.txtTestDir.Location = New System.Drawing.Point(16, 24)
        Me.txtTestDir.MaxLength = 255
        Me.txtTestDir.Name = "txtTestDir"
        Me.txtTestDir.Size = New System.Drawing.Size(416, 20)
        Me.txtTestDir.TabIndex = 3
        Me.txtTestDir.Text = "G:\Example Systems\TestData"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtProgress)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 416)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.DarkGray
        Me.btnStart.Location = New System.Drawing.Point(16, 80)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(80, 23)
        Me.btnStart.TabIndex = 13
        Me.btnStart.Text = "Start Test"
        '
        'btnReport
        '
        Me.btnReport.BackColor = System.Drawing.Color.DarkGray
        Me.btnReport.Location = New System.Drawing.Point(16, 528)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(80, 23)
        Me.btnReport.TabIndex = 14
        Me.btnReport.Text = "View Report"
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.DarkGray
        Me.btnDone.Location = New System.Drawing.Point(496, 528)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(80, 23)
        Me.btnDone.TabIndex = 15
        Me.btnDone.Text = "Done"
        '
        'txtProgress
        '
        Me.txtProgress.AcceptsReturn = True
        Me.txtProgress.AutoSize = False
        Me.txtProgress.BackColor = System.Drawing.SystemColors.Window
        Me.txtProgress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProgress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProgress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProgress.Location = New System.Drawing.Point(8, 16)
        Me.txtProgress.MaxLength = 0
        Me.txtProgress.Multiline = True
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.ReadOnly = True
        Me.txtProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProgress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProgress.Size = New System.Drawing.Size(552, 392)
        Me.txtProgress.TabIndex = 64
        Me.txtProgress.Text = ""
        '
        'TestMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbDirBrowseStep1)
        Me.Name = "TestMain"
        Me.Text = "CYDAREL Testing Utility"
        Me.gbDirBrowseStep1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents gbDirBrowseStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDirBrowse As System.Windows.Forms.Button
    Friend WithEvents txtTestDir As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Public WithEvents txtProgress As System.Windows.Forms.TextBox
#End Region
End Class
