' Windows form for trying helper routines by hand: loading the form pre-fills the inputs with a
' sample file path, file name and fix line, and each button passes text box values to one routine
' and shows the result in a message box or label.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class EVLATECFORMAT_Test
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	' test for evlatec format
	Private ceeformat As EvlatecFormat
	Private gd As CeeStructures.GridDetails
	Private sd As CeeStructures.SpheroidDetails
	Private fd As CeeStructures.FileDetails
	Private Sub btnFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormat.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

	End Sub
	Private Sub initDetails()
	End Sub
	Private Sub EVLATECFORMAT_Test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		txtFilePath.Text = "G:\Fenridex\TestData\EvlatecProV20b.cee"
		txtFileName.Text = "EvlatecProV20b.cee"
		txtFixLine.Text = "POS 1 17:18:29 04/07/05 LAT 33 42 31.9236 S LON 151  4 26.8800 E HDG 257.0 SPD   0.0 DIF (D) HGT  52.16 DPT   0.95   0.00  HDP  2.0 SVS  4"
	End Sub


	Private Sub btnRound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRound.Click
		' CInt rounds the decimal-place text to a whole number and throws on non-numeric input;
		' the value itself is passed on as the raw string.
		MsgBox(roundStrDbl(txtDouble.Text, CInt(txtDp.Text)))
	End Sub

	Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click
		MsgBox(getSecondsFromMidnight(txtTime.Text))
	End Sub

	Private Sub btnFormatter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormatter.Click
		' CDbl throws on text that is not a number, and neither handler catches it.
		lblFormattedNo.Text = formatter(CDbl(txtUnformattedNo.Text), 9, 5)
	End Sub
End Class
