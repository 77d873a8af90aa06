Public Class LATENCY_test

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

    End Sub

    Private Sub LATENCY_test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtFilePath.Text = "G:\Visual Studio Projects\SYTAVEL BridaRel\SytavelEnhancer\SytavelEnhancer_v2.0.0\Regex\TestEv.SYTAVEL"
        ' A latency of 1350 gives a shift of 8 lines in Latency.PerformShift.
        txtLatency.Text = "1350"

    End Sub
End Class
