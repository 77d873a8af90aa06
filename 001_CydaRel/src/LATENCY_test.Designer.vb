Partial Class LATENCY_test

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents txtLatency As System.Windows.Forms.TextBox
    Friend WithEvents txtFileLine As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.btnGo = New System.Windows.Forms.Button
        Me.txtLatency = New System.Windows.Forms.TextBox
        Me.txtFileLine = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(16, 8)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(304, 20)
        Me.txtFilePath.TabIndex = 0
        Me.txtFilePath.Text = ""
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(16, 216)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.TabIndex = 1
        Me.btnGo.Text = "Go"
        '
        'txtLatency
        '
        Me.txtLatency.Location = New System.Drawing.Point(16, 184)
        Me.txtLatency.Name = "txtLatency"
        Me.txtLatency.Size = New System.Drawing.Size(64, 20)
        Me.txtLatency.TabIndex = 2
        Me.txtLatency.Text = ""
        '
        'txtFileLine
        '
        Me.txtFileLine.Location = New System.Drawing.Point(16, 32)
        Me.txtFileLine.MaxLength = 1000000
        Me.txtFileLine.Multiline = True
        Me.txtFileLine.Name = "txtFileLine"
        Me.txtFileLine.Size = New System.Drawing.Size(304, 144)
        Me.txtFileLine.TabIndex = 4
        Me.txtFileLine.Text = ""
        '
        'LATENCY_test
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 253)
        Me.Controls.Add(Me.txtLatency)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.txtFileLine)
        Me.Name = "LATENCY_test"
        Me.Text = "LATENCY_test"
        Me.ResumeLayout(False)

    End Sub

End Class
