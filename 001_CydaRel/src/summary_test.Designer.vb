Partial Public Class SUMMARY_test
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtSuccessful = New System.Windows.Forms.TextBox
		Me.txtCancelled = New System.Windows.Forms.TextBox
		Me.txtUnsuccessful = New System.Windows.Forms.TextBox
		Me.txtErrors = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.btnAddSuccessful = New System.Windows.Forms.Button
		Me.btnAddUnsuccessful = New System.Windows.Forms.Button
		Me.btnAddCancelled = New System.Windows.Forms.Button
		Me.btnAddError = New System.Windows.Forms.Button
		Me.btnCreate = New System.Windows.Forms.Button
		Me.btnView = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'txtSuccessful
		'
		Me.txtSuccessful.Location = New System.Drawing.Point(96, 24)
		Me.txtSuccessful.Name = "txtSuccessful"
		Me.txtSuccessful.Size = New System.Drawing.Size(160, 20)
		Me.txtSuccessful.TabIndex = 0
		Me.txtSuccessful.Text = ""
		'
		'txtCancelled
		'
		Me.txtCancelled.Location = New System.Drawing.Point(96, 72)
		Me.txtCancelled.Name = "txtCancelled"
		Me.txtCancelled.Size = New System.Drawing.Size(160, 20)
		Me.txtCancelled.TabIndex = 1
		Me.txtCancelled.Text = ""
		'
		'txtUnsuccessful
		'
		Me.txtUnsuccessful.Location = New System.Drawing.Point(96, 48)
		Me.txtUnsuccessful.Name = "txtUnsuccessful"
		Me.txtUnsuccessful.Size = New System.Drawing.Size(160, 20)
		Me.txtUnsuccessful.TabIndex = 2
		Me.txtUnsuccessful.Text = ""
		'
		'txtErrors
		'
		Me.txtErrors.Location = New System.Drawing.Point(96, 96)
		Me.txtErrors.Name = "txtErrors"
		Me.txtErrors.Size = New System.Drawing.Size(160, 20)
		Me.txtErrors.TabIndex = 3
		Me.txtErrors.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(24, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(64, 16)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "Successful"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(80, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Unsuccessful"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(24, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(64, 16)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "Cancelled"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(24, 96)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(64, 16)
		Me.Label4.TabIndex = 7
		Me.Label4.Text = "Errors"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnAddSuccessful
		'
		Me.btnAddSuccessful.Location = New System.Drawing.Point(264, 24)
		Me.btnAddSuccessful.Name = "btnAddSuccessful"
		Me.btnAddSuccessful.Size = New System.Drawing.Size(48, 24)
		Me.btnAddSuccessful.TabIndex = 8
		Me.btnAddSuccessful.Text = "Add"
		'
		'btnAddUnsuccessful
		'
		Me.btnAddUnsuccessful.Location = New System.Drawing.Point(264, 48)
		Me.btnAddUnsuccessful.Name = "btnAddUnsuccessful"
		Me.btnAddUnsuccessful.Size = New System.Drawing.Size(48, 23)
		Me.btnAddUnsuccessful.TabIndex = 9
		Me.btnAddUnsuccessful.Text = "Add"
		'
		'btnAddCancelled
		'
		Me.btnAddCancelled.Location = New System.Drawing.Point(264, 72)
		Me.btnAddCancelled.Name = "btnAddCancelled"
		Me.btnAddCancelled.Size = New System.Drawing.Size(48, 23)
		Me.btnAddCancelled.TabIndex = 10
		Me.btnAddCancelled.Text = "Add"
		'
		'btnAddError
		'
		Me.btnAddError.Location = New System.Drawing.Point(264, 96)
		Me.btnAddError.Name = "btnAddError"
		Me.btnAddError.Size = New System.Drawing.Size(48, 23)
		Me.btnAddError.TabIndex = 11
		Me.btnAddError.Text = "Add"
		'
		'btnCreate
		'
		Me.btnCreate.Location = New System.Drawing.Point(96, 128)
		Me.btnCreate.Name = "btnCreate"
		Me.btnCreate.Size = New System.Drawing.Size(72, 23)
		Me.btnCreate.TabIndex = 12
		Me.btnCreate.Text = "Create"
		'
		'btnView
		'
		Me.btnView.Location = New System.Drawing.Point(184, 128)
		Me.btnView.Name = "btnView"
		Me.btnView.TabIndex = 13
		Me.btnView.Text = "View"
		'
		'SUMMARY_test
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(328, 165)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnView, Me.btnCreate, Me.btnAddError, Me.btnAddCancelled, Me.btnAddUnsuccessful, Me.btnAddSuccessful, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.txtErrors, Me.txtUnsuccessful, Me.txtCancelled, Me.txtSuccessful})
		Me.Name = "SUMMARY_test"
		Me.Text = "SUMMARY_test"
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
    Friend WithEvents txtSuccessful As System.Windows.Forms.TextBox
    Friend WithEvents txtCancelled As System.Windows.Forms.TextBox
    Friend WithEvents txtUnsuccessful As System.Windows.Forms.TextBox
    Friend WithEvents txtErrors As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnAddSuccessful As System.Windows.Forms.Button
	Friend WithEvents btnAddUnsuccessful As System.Windows.Forms.Button
	Friend WithEvents btnAddCancelled As System.Windows.Forms.Button
	Friend WithEvents btnAddError As System.Windows.Forms.Button
	Friend WithEvents btnCreate As System.Windows.Forms.Button
	Friend WithEvents btnView As System.Windows.Forms.Button
#End Region
End Class
