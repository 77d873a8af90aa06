Imports CydaRel.CeeStructures

Public Class CM_Test
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalc.Click
        Dim lon As Longitude
        Dim zon As ZoneDetails

        ' Empty or non-numeric boxes are reported instead of converted. txtDegs and txtZoneWidth
        ' start empty.
        Try
            lon.degrees = CInt(txtDegs.Text)
            lon.minutes = CInt(txtMins.Text)
            lon.seconds = CDbl(txtSecs.Text)
            ' Only an exact "E" counts as east; anything else, including "e", is west.
            lon.isEast = (cmbLon.Text = "E")

            zon = FileUtils.calculateCM(lon, CInt(txtZoneWidth.Text))
            lblCM.Text = zon.centralmeridian
            lblZone.Text = zon.zoneno
        Catch ex As InvalidCastException
            MsgBox("Please enter numbers for the longitude and the zone width.", MsgBoxStyle.Information)
        End Try

    End Sub
End Class
