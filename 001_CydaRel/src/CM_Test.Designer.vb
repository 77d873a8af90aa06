<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CM_Test
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtDegs As System.Windows.Forms.TextBox
    Friend WithEvents txtMins As System.Windows.Forms.TextBox
    Friend WithEvents txtSecs As System.Windows.Forms.TextBox
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents lblZone As System.Windows.Forms.Label
    Friend WithEvents lblCM As System.Windows.Forms.Label
    Friend WithEvents cmbLon As System.Windows.Forms.ComboBox
    Friend WithEvents txtZoneWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtDegs = New System.Windows.Forms.TextBox()
        Me.txtMins = New System.Windows.Forms.TextBox()
        Me.txtSecs = New System.Windows.Forms.TextBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.cmbLon = New System.Windows.Forms.ComboBox()
        Me.lblZone = New System.Windows.Forms.Label()
        Me.lblCM = New System.Windows.Forms.Label()
        Me.txtZoneWidth = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtDegs
        '
        Me.txtDegs.Location = New System.Drawing.Point(80, 16)
        Me.txtDegs.Name = "txtDegs"
        Me.txtDegs.Size = New System.Drawing.Size(40, 20)
        Me.txtDegs.TabIndex = 0
        Me.txtDegs.Text = ""
        Me.txtDegs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMins
        '
        Me.txtMins.Location = New System.Drawing.Point(120, 16)
        Me.txtMins.Name = "txtMins"
        Me.txtMins.Size = New System.Drawing.Size(40, 20)
        Me.txtMins.TabIndex = 1
        Me.txtMins.Text = "0"
        Me.txtMins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSecs
        '
        Me.txtSecs.Location = New System.Drawing.Point(160, 16)
        Me.txtSecs.Name = "txtSecs"
        Me.txtSecs.Size = New System.Drawing.Size(64, 20)
        Me.txtSecs.TabIndex = 2
        Me.txtSecs.Text = "0"
        Me.txtSecs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(280, 16)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.TabIndex = 3
        Me.btnCalc.Text = "Calc"
        '
        'cmbLon
        '
        Me.cmbLon.Items.AddRange(New Object() {"E", "W"})
        Me.cmbLon.Location = New System.Drawing.Point(224, 16)
        Me.cmbLon.Name = "cmbLon"
        Me.cmbLon.Size = New System.Drawing.Size(40, 21)
        Me.cmbLon.TabIndex = 4
        Me.cmbLon.Text = "E"
        '
        'lblZone
        '
        Me.lblZone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZone.Location = New System.Drawing.Point(128, 56)
        Me.lblZone.Name = "lblZone"
        Me.lblZone.Size = New System.Drawing.Size(48, 16)
        Me.lblZone.TabIndex = 5
        Me.lblZone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCM
        '
        Me.lblCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCM.Location = New System.Drawing.Point(128, 80)
        Me.lblCM.Name = "lblCM"
        Me.lblCM.Size = New System.Drawing.Size(48, 16)
        Me.lblCM.TabIndex = 6
        Me.lblCM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtZoneWidth
        '
        Me.txtZoneWidth.Location = New System.Drawing.Point(32, 16)
        Me.txtZoneWidth.Name = "txtZoneWidth"
        Me.txtZoneWidth.Size = New System.Drawing.Size(40, 20)
        Me.txtZoneWidth.TabIndex = 7
        Me.txtZoneWidth.Text = ""
        Me.txtZoneWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Central Meridian"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Zone Number"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CM_Test
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 117)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtZoneWidth)
        Me.Controls.Add(Me.lblCM)
        Me.Controls.Add(Me.lblZone)
        Me.Controls.Add(Me.cmbLon)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.txtSecs)
        Me.Controls.Add(Me.txtMins)
        Me.Controls.Add(Me.txtDegs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "CM_Test"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CM_Test"
        Me.ResumeLayout(False)

    End Sub

End Class
