''' <summary>
''' The wizard's own steps, driven through the main form's buttons and lists.
''' </summary>
Public Class WizardTests

    <Fact>
    Public Sub StepThreeShowsTheDetailsOfTheClickedFile()
        ' CopySample returns the folder, so the nested calls put both logs into one new folder.
        Dim dir As String = CopySample("WEST0320.cee", CopySample("LINE0001.cee", NewFolder()))
        Using frm As Global.CydaRel.ceeMain = Global.CydaRel.My.MyProject.Forms.ceeMain
            frm.Show()
            frm.RadioButtonEvlatec.Checked = True
            frm.txtDirectoryStep1.Text = dir
            frm.btnNext.PerformClick()      ' Download Instructions
            frm.btnNext.PerformClick()      ' Step 1
            frm.btnNext.PerformClick()      ' Step 2
            ' Selects every listed file, so Step 3 receives both logs.
            frm.btnAllOrNone.PerformClick()
            frm.btnNext.PerformClick()      ' Step 3, first file selected
            ' The first file is LINE0001, and its header gives the date and central meridian 153.
            Assert.Equal("05/03/2019", frm.txtFileDate.Text)
            Assert.Equal("153", frm.txtCM.Text)

            ' Selecting the second item refreshes the group box and fields from WEST0320's header:
            ' its own date, two data points, meridian 147 and zone 55.
            frm.lvProcessing.Items(1).Selected = True
            Assert.Equal("WEST0320.cee", frm.gbFileInfo.Text)
            Assert.Equal("20/03/2021", frm.txtFileDate.Text)
            Assert.Equal("2", frm.txtDataPnts.Text)
            Assert.Equal("147", frm.txtCM.Text)
            Assert.Equal("55", frm.txtZoneNo.Text)
        End Using
    End Sub

    ''' <summary>The central-meridian form behind the test screens, whose boxes start empty.</summary>
    <Fact>
    Public Sub CentralMeridianFormReportsEmptyBoxesAndWorksOutTheZone()
        Using frm As New Global.CydaRel.CM_Test
            frm.Show()
            ' With both boxes empty, Calc shows this one message and no result.
            Assert.Equal(New String() {"Please enter numbers for the longitude and the zone width."}, Answering(AddressOf frm.btnCalc.PerformClick).ToArray())
            frm.txtDegs.Text = "153"
            frm.txtZoneWidth.Text = "6"
            Assert.Empty(Answering(AddressOf frm.btnCalc.PerformClick))
            ' A longitude of 153 with 6-degree zones gives meridian 153 in zone 56.
            Assert.Equal(New String() {"153", "56"}, New String() {frm.lblCM.Text, frm.lblZone.Text})
        End Using
    End Sub

End Class
