Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Class EVLATECFORMAT_Test
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
	Friend WithEvents txtFileName As System.Windows.Forms.TextBox
	Friend WithEvents txtOutputDir As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnFormat As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtFixLine As System.Windows.Forms.TextBox
	Friend WithEvents btnRound As System.Windows.Forms.Button

	Friend WithEvents txtDouble As System.Windows.Forms.TextBox
	Friend WithEvents txtDp As System.Windows.Forms.TextBox
	Friend WithEvents txtTime As System.Windows.Forms.TextBox
	Friend WithEvents btnTime As System.Windows.Forms.Button
	Friend WithEvents txtUnformattedNo As System.Windows.Forms.TextBox
	Friend WithEvents lblFormattedNo As System.Windows.Forms.Label
	Friend WithEvents btnFormatter As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnFormat = New System.Windows.Forms.Button
		Me.txtFilePath = New System.Windows.Forms.TextBox
		Me.txtFileName = New System.Windows.Forms.TextBox
		Me.txtOutputDir = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtFixLine = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.btnRound = New System.Windows.Forms.Button
		Me.txtDouble = New System.Windows.Forms.TextBox
		Me.txtDp = New System.Windows.Forms.TextBox
		Me.txtTime = New System.Windows.Forms.TextBox
		Me.btnTime = New System.Windows.Forms.Button
		Me.txtUnformattedNo = New System.Windows.Forms.TextBox
		Me.lblFormattedNo = New System.Windows.Forms.Label
		Me.btnFormatter = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnFormat
		'
		Me.btnFormat.Location = New System.Drawing.Point(248, 200)
		Me.btnFormat.Name = "btnFormat"
		Me.btnFormat.TabIndex = 0
		Me.btnFormat.Text = "Format"
		'
		'txtFilePath
		'
		Me.txtFilePath.Location = New System.Drawing.Point(72, 8)
		Me.txtFilePath.Name = "txtFilePath"
		Me.txtFilePath.Size = New System.Drawing.Size(224, 20)
		Me.txtFilePath.TabIndex = 1
		Me.txtFilePath.Text = ""
		'
		'txtFileName
		'
		Me.txtFileName.Location = New System.Drawing.Point(72, 32)
		Me.txtFileName.Name = "txtFileName"
		Me.txtFileName.Size = New System.Drawing.Size(224, 20)
		Me.txtFileName.TabIndex = 2
		Me.txtFileName.Text = ""
		'
		'txtOutputDir
		'
		Me.txtOutputDir.Location = New System.Drawing.Point(72, 56)
		Me.txtOutputDir.Name = "txtOutputDir"
		Me.txtOutputDir.Size = New System.Drawing.Size(224, 20)
		Me.txtOutputDir.TabIndex = 3
		Me.txtOutputDir.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(56, 16)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "File Path"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(16, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(56, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "File Name"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(56, 16)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "Output Dir"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtFixLine
		'
		Me.txtFixLine.Location = New System.Drawing.Point(72, 80)
		Me.txtFixLine.Name = "txtFixLine"
		Me.txtFixLine.Size = New System.Drawing.Size(752, 20)
		Me.txtFixLine.TabIndex = 7
		Me.txtFixLine.Text = ""
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 80)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(56, 16)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "Fix Line"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnRound
		'
		Me.btnRound.Location = New System.Drawing.Point(144, 160)
		Me.btnRound.Name = "btnRound"
		Me.btnRound.Size = New System.Drawing.Size(88, 24)
		Me.btnRound.TabIndex = 9
		Me.btnRound.Text = "Round"
		'
		'txtDouble
		'
		Me.txtDouble.Location = New System.Drawing.Point(72, 136)
		Me.txtDouble.Name = "txtDouble"
		Me.txtDouble.Size = New System.Drawing.Size(160, 20)
		Me.txtDouble.TabIndex = 10
		Me.txtDouble.Text = ""
		'
		'txtDp
		'
		Me.txtDp.Location = New System.Drawing.Point(72, 160)
		Me.txtDp.Name = "txtDp"
		Me.txtDp.Size = New System.Drawing.Size(48, 20)
		Me.txtDp.TabIndex = 11
		Me.txtDp.Text = ""
		'
		'txtTime
		'
		Me.txtTime.Location = New System.Drawing.Point(712, 136)
		Me.txtTime.Name = "txtTime"
		Me.txtTime.TabIndex = 12
		Me.txtTime.Text = ""
		'
		'btnTime
		'
		Me.btnTime.Location = New System.Drawing.Point(736, 168)
		Me.btnTime.Name = "btnTime"
		Me.btnTime.TabIndex = 13
		Me.btnTime.Text = "Get Time"
		'
		'txtUnformattedNo
		'
		Me.txtUnformattedNo.Location = New System.Drawing.Point(384, 128)
		Me.txtUnformattedNo.Name = "txtUnformattedNo"
		Me.txtUnformattedNo.Size = New System.Drawing.Size(192, 20)
		Me.txtUnformattedNo.TabIndex = 14
		Me.txtUnformattedNo.Text = ""
		'
		'lblFormattedNo
		'
		Me.lblFormattedNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblFormattedNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFormattedNo.Location = New System.Drawing.Point(384, 152)
		Me.lblFormattedNo.Name = "lblFormattedNo"
		Me.lblFormattedNo.Size = New System.Drawing.Size(192, 23)
		Me.lblFormattedNo.TabIndex = 15
		'
		'btnFormatter
		'
		Me.btnFormatter.Location = New System.Drawing.Point(480, 184)
		Me.btnFormatter.Name = "btnFormatter"
		Me.btnFormatter.Size = New System.Drawing.Size(96, 23)
		Me.btnFormatter.TabIndex = 16
		Me.btnFormatter.Text = "Format Number"
		'
		'EVLATECFORMAT_Test
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(832, 229)
		Me.Controls.Add(Me.btnFormatter)
		Me.Controls.Add(Me.lblFormattedNo)
		Me.Controls.Add(Me.txtUnformattedNo)
		Me.Controls.Add(Me.btnTime)
		Me.Controls.Add(Me.txtTime)
		Me.Controls.Add(Me.txtDp)
		Me.Controls.Add(Me.txtDouble)
		Me.Controls.Add(Me.btnRound)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.txtFixLine)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtOutputDir)
		Me.Controls.Add(Me.txtFileName)
		Me.Controls.Add(Me.txtFilePath)
		Me.Controls.Add(Me.btnFormat)
		Me.Name = "EVLATECFORMAT_Test"
		Me.Text = "EVLATECFORMAT_Test"
		Me.ResumeLayout(False)

	End Sub
End Class
