Partial Class SpheroidalSettings
    Friend WithEvents Label2 As System.Windows.Forms.Label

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents gbSpheroid As System.Windows.Forms.GroupBox
    Friend WithEvents gbNavigation As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtScale As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txt1F As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtRz As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtRy As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtDz As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtDy As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRx As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtDx As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents gb3DPositions As System.Windows.Forms.GroupBox
    Friend WithEvents gbScaleA1F As System.Windows.Forms.GroupBox
    Friend WithEvents tvSettings As System.Windows.Forms.TreeView
    Friend WithEvents txtSettingName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbSettingName As System.Windows.Forms.GroupBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnUse As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbSpheroid = New System.Windows.Forms.GroupBox()
        Me.gbSettingName = New System.Windows.Forms.GroupBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtSettingName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tvSettings = New System.Windows.Forms.TreeView()
        Me.gbScaleA1F = New System.Windows.Forms.GroupBox()
        Me.txtScale = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txt1F = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtA = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.gb3DPositions = New System.Windows.Forms.GroupBox()
        Me.txtRz = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtRy = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtDz = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtDy = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRx = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtDx = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.gbNavigation = New System.Windows.Forms.GroupBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbSpheroid.SuspendLayout()
        Me.gbSettingName.SuspendLayout()
        Me.gbScaleA1F.SuspendLayout()
        Me.gb3DPositions.SuspendLayout()
        Me.gbNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSpheroid
        '
        Me.gbSpheroid.Controls.Add(Me.gbSettingName)
        Me.gbSpheroid.Controls.Add(Me.tvSettings)
        Me.gbSpheroid.Controls.Add(Me.gbScaleA1F)
        Me.gbSpheroid.Controls.Add(Me.gb3DPositions)
        Me.gbSpheroid.Location = New System.Drawing.Point(8, 0)
        Me.gbSpheroid.Name = "gbSpheroid"
        Me.gbSpheroid.Size = New System.Drawing.Size(496, 168)
        Me.gbSpheroid.TabIndex = 0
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
        Me.tvSettings.Location = New System.Drawing.Point(8, 14)
        Me.tvSettings.Name = "tvSettings"
        Me.tvSettings.Size = New System.Drawing.Size(136, 144)
        Me.tvSettings.TabIndex = 48
        '
        'gbScaleA1F
        '
        Me.gbScaleA1F.Controls.Add(Me.Label2)
        Me.gbScaleA1F.Controls.Add(Me.txtScale)
        Me.gbScaleA1F.Controls.Add(Me.Label27)
        Me.gbScaleA1F.Controls.Add(Me.txt1F)
        Me.gbScaleA1F.Controls.Add(Me.Label26)
        Me.gbScaleA1F.Controls.Add(Me.txtA)
        Me.gbScaleA1F.Controls.Add(Me.Label25)
        Me.gbScaleA1F.Location = New System.Drawing.Point(152, 112)
        Me.gbScaleA1F.Name = "gbScaleA1F"
        Me.gbScaleA1F.Size = New System.Drawing.Size(336, 48)
        Me.gbScaleA1F.TabIndex = 47
        Me.gbScaleA1F.TabStop = False
        '
        'txtScale
        '
        Me.txtScale.Location = New System.Drawing.Point(50, 16)
        Me.txtScale.MaxLength = 11
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(72, 20)
        Me.txtScale.TabIndex = 45
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 18)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 18)
        Me.Label27.TabIndex = 44
        Me.Label27.Text = "Scale"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt1F
        '
        Me.txt1F.Location = New System.Drawing.Point(242, 16)
        Me.txt1F.MaxLength = 13
        Me.txt1F.Name = "txt1F"
        Me.txt1F.Size = New System.Drawing.Size(86, 20)
        Me.txt1F.TabIndex = 43
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(218, 18)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 16)
        Me.Label26.TabIndex = 42
        Me.Label26.Text = "1/F"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(146, 16)
        Me.txtA.MaxLength = 11
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(72, 20)
        Me.txtA.TabIndex = 41
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(144, 18)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(16, 16)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "A"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gb3DPositions
        '
        Me.gb3DPositions.Controls.Add(Me.txtRz)
        Me.gb3DPositions.Controls.Add(Me.Label21)
        Me.gb3DPositions.Controls.Add(Me.txtRy)
        Me.gb3DPositions.Controls.Add(Me.Label22)
        Me.gb3DPositions.Controls.Add(Me.txtDz)
        Me.gb3DPositions.Controls.Add(Me.Label20)
        Me.gb3DPositions.Controls.Add(Me.txtDy)
        Me.gb3DPositions.Controls.Add(Me.Label3)
        Me.gb3DPositions.Controls.Add(Me.txtRx)
        Me.gb3DPositions.Controls.Add(Me.Label23)
        Me.gb3DPositions.Controls.Add(Me.txtDx)
        Me.gb3DPositions.Controls.Add(Me.Label24)
        Me.gb3DPositions.Location = New System.Drawing.Point(152, 40)
        Me.gb3DPositions.Name = "gb3DPositions"
        Me.gb3DPositions.Size = New System.Drawing.Size(336, 72)
        Me.gb3DPositions.TabIndex = 46
        Me.gb3DPositions.TabStop = False
        '
        'txtRz
        '
        Me.txtRz.Location = New System.Drawing.Point(242, 40)
        Me.txtRz.MaxLength = 11
        Me.txtRz.Name = "txtRz"
        Me.txtRz.Size = New System.Drawing.Size(72, 20)
        Me.txtRz.TabIndex = 39
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(218, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 16)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "Rz"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRy
        '
        Me.txtRy.Location = New System.Drawing.Point(146, 40)
        Me.txtRy.MaxLength = 11
        Me.txtRy.Name = "txtRy"
        Me.txtRy.Size = New System.Drawing.Size(72, 20)
        Me.txtRy.TabIndex = 37
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(122, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 16)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "Ry"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDz
        '
        Me.txtDz.Location = New System.Drawing.Point(242, 14)
        Me.txtDz.MaxLength = 11
        Me.txtDz.Name = "txtDz"
        Me.txtDz.Size = New System.Drawing.Size(72, 20)
        Me.txtDz.TabIndex = 35
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(218, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Dz"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDy
        '
        Me.txtDy.Location = New System.Drawing.Point(146, 14)
        Me.txtDy.MaxLength = 11
        Me.txtDy.Name = "txtDy"
        Me.txtDy.Size = New System.Drawing.Size(72, 20)
        Me.txtDy.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(122, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Dy"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRx
        '
        Me.txtRx.Location = New System.Drawing.Point(50, 40)
        Me.txtRx.MaxLength = 11
        Me.txtRx.Name = "txtRx"
        Me.txtRx.Size = New System.Drawing.Size(72, 20)
        Me.txtRx.TabIndex = 31
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(26, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 16)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Rx"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDx
        '
        Me.txtDx.Location = New System.Drawing.Point(50, 14)
        Me.txtDx.MaxLength = 11
        Me.txtDx.Name = "txtDx"
        Me.txtDx.Size = New System.Drawing.Size(72, 20)
        Me.txtDx.TabIndex = 29
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(26, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 16)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Dx"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbNavigation
        '
        Me.gbNavigation.Controls.Add(Me.btnDelete)
        Me.gbNavigation.Controls.Add(Me.btnSave)
        Me.gbNavigation.Controls.Add(Me.btnCancel)
        Me.gbNavigation.Controls.Add(Me.btnUse)
        Me.gbNavigation.Location = New System.Drawing.Point(8, 168)
        Me.gbNavigation.Name = "gbNavigation"
        Me.gbNavigation.Size = New System.Drawing.Size(496, 44)
        Me.gbNavigation.TabIndex = 1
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(122, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "A"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SpheroidalSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(510, 215)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbNavigation)
        Me.Controls.Add(Me.gbSpheroid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SpheroidalSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Load Spheroidal Settings"
        Me.TopMost = True
        Me.gbSpheroid.ResumeLayout(False)
        Me.gbSettingName.ResumeLayout(False)
        Me.gbSettingName.PerformLayout()
        Me.gbScaleA1F.ResumeLayout(False)
        Me.gbScaleA1F.PerformLayout()
        Me.gb3DPositions.ResumeLayout(False)
        Me.gb3DPositions.PerformLayout()
        Me.gbNavigation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
