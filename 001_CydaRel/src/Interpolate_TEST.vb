''' <summary>
''' Test form whose buttons run a full Interpolate pass on a fixed sample file, one as Hypack and
''' one as Evlatec, writing the result beside the input.
''' </summary>
Public Class Interpolate_TEST


    Private Sub Interpolate_TEST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnHy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHy.Click


        Dim interpolate As Interpolate

        txtFileName.Text = "G:\Fenridex\TestData\Output\001.raw"

        interpolate = New Interpolate(txtFileName.Text, "Hypack")

        ' Hypack output replaces the extension with .rai, so this writes 001.rai next to the
        ' input.
        interpolate.process()


    End Sub

    Private Sub btnCee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCee.Click


        Dim interpolate As Interpolate

        txtFileName.Text = "G:\Fenridex\TestData\Output\001.cpr"

        ' The format string must be exactly "Evlatec"; any other value is processed as Hypack.
        interpolate = New Interpolate(txtFileName.Text, "Evlatec")

        interpolate.process()

    End Sub
End Class
