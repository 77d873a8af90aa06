Option Explicit On
Partial Class GridSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbNavigation As System.Windows.Forms.GroupBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUse As System.Windows.Forms.Button
    Friend WithEvents gbSpheroid As System.Windows.Forms.GroupBox
    Friend WithEvents gbSettingName As System.Windows.Forms.GroupBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtSettingName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tvSettings As System.Windows.Forms.TreeView
    Friend WithEvents gb3DPositions As System.Windows.Forms.GroupBox
    Friend WithEvents txtCM As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtCMScale As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtNorthing As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEasting As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtZoneWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtLon0 As System.Windows.Forms.TextBox
    Friend WithEvents txtLat0 As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbNavigation = New System.Windows.Forms.GroupBox
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnUse = New System.Windows.Forms.Button
        Me.gbSpheroid = New System.Windows.Forms.GroupBox
        Me.gbSettingName = New System.Windows.Forms.GroupBox
        Me.btnNew = New System.Windows.Forms.Button
        Me.txtSettingName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tvSettings = New System.Windows.Forms.TreeView
        Me.gb3DPositions = New System.Windows.Forms.GroupBox
        Me.txtCM = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtCMScale = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtLon0 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtLat0 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtNorthing = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtEasting = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtZoneWidth = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.gbNavigation.SuspendLayout()
        Me.gbSpheroid.SuspendLayout()
        Me.gbSettingName.SuspendLayout()
        Me.gb3DPositions.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbNavigation
        '
        Me.gbNavigation.Controls.Add(Me.btnDelete)
        Me.gbNavigation.Controls.Add(Me.btnSave)
        Me.gbNavigation.Controls.Add(Me.btnCancel)
        Me.gbNavigation.Controls.Add(Me.btnUse)
        Me.gbNavigation.Location = New System.Drawing.Point(6, 168)
        Me.gbNavigation.Name = "gbNavigation"
        Me.gbNavigation.Size = New System.Drawing.Size(496, 44)
        Me.gbNavigation.TabIndex = 3
        Me.gbNavigation.TabStop = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(184, 12)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 24)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(96, 12)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 24)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(416, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'btnUse
        '
        Me.btnUse.Location = New System.Drawing.Point(8, 12)
        Me.btnUse.Name = "btnUse"
        Me.btnUse.Size = New System.Drawing.Size(80, 24)
        Me.btnUse.TabIndex = 0
        Me.btnUse.Text = "&Use Setting"
        '
        'gbSpheroid
        '
        Me.gbSpheroid.Controls.Add(Me.gbSettingName)
        Me.gbSpheroid.Controls.Add(Me.tvSettings)
        Me.gbSpheroid.Controls.Add(Me.gb3DPositions)
        Me.gbSpheroid.Location = New System.Drawing.Point(6, 0)
        Me.gbSpheroid.Name = "gbSpheroid"
        Me.gbSpheroid.Size = New System.Drawing.Size(496, 168)
        Me.gbSpheroid.TabIndex = 2
        Me.gbSpheroid.TabStop = False
        '
        'gbSettingName
        '
        Me.gbSettingName.Controls.Add(Me.btnNew)
        Me.gbSettingName.Controls.Add(Me.txtSettingName)
        Me.gbSettingName.Controls.Add(Me.Label1)
        Me.gbSettingName.Location = New System.Drawing.Point(152, 8)
        Me.gbSettingName.Name = "gbSettingName"
        Me.gbSettingName.Size = New System.Drawing.Size(336, 32)
        Me.gbSettingName.TabIndex = 51
        Me.gbSettingName.TabStop = False
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(240, 8)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(88, 20)
        Me.btnNew.TabIndex = 51
        Me.btnNew.Text = "&New Setting"
        '
        'txtSettingName
        '
        Me.txtSettingName.Location = New System.Drawing.Point(88, 8)
        Me.txtSettingName.MaxLength = 40
        Me.txtSettingName.Name = "txtSettingName"
        Me.txtSettingName.Size = New System.Drawing.Size(144, 20)
        Me.txtSettingName.TabIndex = 50
        Me.txtSettingName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Setting Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tvSettings
        '
        Me.tvSettings.FullRowSelect = True
        Me.tvSettings.ImageIndex = -1
        Me.tvSettings.Location = New System.Drawing.Point(8, 14)
        Me.tvSettings.Name = "tvSettings"
        Me.tvSettings.SelectedImageIndex = -1
        Me.tvSettings.Size = New System.Drawing.Size(136, 144)
        Me.tvSettings.TabIndex = 48
        '
        'gb3DPositions
        '
        Me.gb3DPositions.Controls.Add(Me.txtCM)
        Me.gb3DPositions.Controls.Add(Me.Label29)
        Me.gb3DPositions.Controls.Add(Me.txtCMScale)
        Me.gb3DPositions.Controls.Add(Me.Label19)
        Me.gb3DPositions.Controls.Add(Me.txtLon0)
        Me.gb3DPositions.Controls.Add(Me.Label17)
        Me.gb3DPositions.Controls.Add(Me.txtLat0)
        Me.gb3DPositions.Controls.Add(Me.Label18)
        Me.gb3DPositions.Controls.Add(Me.txtNorthing)
        Me.gb3DPositions.Controls.Add(Me.Label16)
        Me.gb3DPositions.Controls.Add(Me.txtEasting)
        Me.gb3DPositions.Controls.Add(Me.Label15)
        Me.gb3DPositions.Controls.Add(Me.txtZoneWidth)
        Me.gb3DPositions.Controls.Add(Me.Label14)
        Me.gb3DPositions.Location = New System.Drawing.Point(152, 40)
        Me.gb3DPositions.Name = "gb3DPositions"
        Me.gb3DPositions.Size = New System.Drawing.Size(336, 120)
        Me.gb3DPositions.TabIndex = 46
        Me.gb3DPositions.TabStop = False
        '
        'txtCM
        '
        Me.txtCM.Location = New System.Drawing.Point(248, 88)
        Me.txtCM.MaxLength = 9
        Me.txtCM.Name = "txtCM"
        Me.txtCM.Size = New System.Drawing.Size(64, 20)
        Me.txtCM.TabIndex = 45
        Me.txtCM.Text = ""
        Me.txtCM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(160, 90)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 16)
        Me.Label29.TabIndex = 44
        Me.Label29.Text = "Central Meridian"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCMScale
        '
        Me.txtCMScale.Location = New System.Drawing.Point(248, 16)
        Me.txtCMScale.MaxLength = 9
        Me.txtCMScale.Name = "txtCMScale"
        Me.txtCMScale.Size = New System.Drawing.Size(64, 20)
        Me.txtCMScale.TabIndex = 43
        Me.txtCMScale.Text = ""
        Me.txtCMScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(186, 18)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 42
        Me.Label19.Text = "CMScale"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLon0
        '
        Me.txtLon0.Location = New System.Drawing.Point(248, 64)
        Me.txtLon0.MaxLength = 9
        Me.txtLon0.Name = "txtLon0"
        Me.txtLon0.Size = New System.Drawing.Size(64, 20)
        Me.txtLon0.TabIndex = 41
        Me.txtLon0.Text = ""
        Me.txtLon0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(208, 66)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 16)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Lon 0"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLat0
        '
        Me.txtLat0.Location = New System.Drawing.Point(248, 40)
        Me.txtLat0.MaxLength = 9
        Me.txtLat0.Name = "txtLat0"
        Me.txtLat0.Size = New System.Drawing.Size(64, 20)
        Me.txtLat0.TabIndex = 39
        Me.txtLat0.Text = ""
        Me.txtLat0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(200, 42)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 16)
        Me.Label18.TabIndex = 38
        Me.Label18.Text = "Lat 0"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNorthing
        '
        Me.txtNorthing.Location = New System.Drawing.Point(104, 64)
        Me.txtNorthing.MaxLength = 9
        Me.txtNorthing.Name = "txtNorthing"
        Me.txtNorthing.Size = New System.Drawing.Size(64, 20)
        Me.txtNorthing.TabIndex = 37
        Me.txtNorthing.Text = ""
        Me.txtNorthing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(24, 66)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "False Northing"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEasting
        '
        Me.txtEasting.Location = New System.Drawing.Point(104, 40)
        Me.txtEasting.MaxLength = 9
        Me.txtEasting.Name = "txtEasting"
        Me.txtEasting.Size = New System.Drawing.Size(64, 20)
        Me.txtEasting.TabIndex = 35
        Me.txtEasting.Text = ""
        Me.txtEasting.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(24, 42)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "False Easting"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtZoneWidth
        '
        Me.txtZoneWidth.Location = New System.Drawing.Point(104, 16)
        Me.txtZoneWidth.MaxLength = 9
        Me.txtZoneWidth.Name = "txtZoneWidth"
        Me.txtZoneWidth.Size = New System.Drawing.Size(64, 20)
        Me.txtZoneWidth.TabIndex = 33
        Me.txtZoneWidth.Text = ""
        Me.txtZoneWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(20, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 16)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Zone Width"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GridSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(508, 213)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbNavigation)
        Me.Controls.Add(Me.gbSpheroid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "GridSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Load Grid Settings"
        Me.TopMost = True
        Me.gbNavigation.ResumeLayout(False)
        Me.gbSpheroid.ResumeLayout(False)
        Me.gbSettingName.ResumeLayout(False)
        Me.gb3DPositions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
