<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Interpolate_TEST
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnCee As System.Windows.Forms.Button
    Friend WithEvents btnHy As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.btnCee = New System.Windows.Forms.Button
        Me.btnHy = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(32, 24)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(232, 20)
        Me.txtFileName.TabIndex = 0
        Me.txtFileName.Text = ""
        '
        'btnCee
        '
        Me.btnCee.Location = New System.Drawing.Point(56, 56)
        Me.btnCee.Name = "btnCee"
        Me.btnCee.Size = New System.Drawing.Size(72, 23)
        Me.btnCee.TabIndex = 1
        Me.btnCee.Text = "Evlatec"
        '
        'btnHy
        '
        Me.btnHy.Location = New System.Drawing.Point(152, 56)
        Me.btnHy.Name = "btnHy"
        Me.btnHy.Size = New System.Drawing.Size(72, 23)
        Me.btnHy.TabIndex = 2
        Me.btnHy.Text = "Hypack"
        '
        'Interpolate_TEST
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 93)
        Me.Controls.Add(Me.btnHy)
        Me.Controls.Add(Me.btnCee)
        Me.Controls.Add(Me.txtFileName)
        Me.Name = "Interpolate_TEST"
        Me.Text = "Interpolate_TEST"
        Me.ResumeLayout(False)

    End Sub
End Class
