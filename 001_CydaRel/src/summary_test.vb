' Provides a test form that feeds text box entries into a single ProcessSummary. Each Add button
' passes its text box content to the matching category: successful, unsuccessful, cancelled or
' error. View and Create then act on everything collected since the form was constructed.
Option Strict Off
Option Explicit On 
Partial Public Class SUMMARY_test

	''' <summary>
	''' One summary lives as long as the form, so entries accumulate across clicks.
	''' </summary>
	Private summary As ProcessSummary = New ProcessSummary
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub btnAddSuccessful_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSuccessful.Click
		summary.addSuccessfulFile(txtSuccessful.Text)
	End Sub

	Private Sub btnAddUnsuccessful_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUnsuccessful.Click
		summary.addUnsuccessfulFile(txtUnsuccessful.Text)
	End Sub

	Private Sub btnAddCancelled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCancelled.Click
		summary.addCancelledFile(txtCancelled.Text)
	End Sub

	Private Sub btnAddError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddError.Click
		summary.addError(txtErrors.Text)
	End Sub

	Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
		summary.viewSummary()
	End Sub

	Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
		summary.createSummary()
	End Sub
End Class
