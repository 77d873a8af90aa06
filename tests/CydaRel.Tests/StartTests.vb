''' <summary>
''' The start: the main form, made as My.Application makes it, loads its first page.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainFormLoadsAndOffersBothInstrumentsAndFormats()
        ' This is the default instance that My.Application makes; Dispose in Finally frees it even
        ' when an assertion fails, so a later test gets a new one.
        Dim frm As Global.CydaRel.ceeMain = Global.CydaRel.My.MyProject.Forms.ceeMain
        Try
            frm.Show()
            Assert.Equal("EVLATEC Pro", frm.RadioButtonEvlatec.Text)
            Assert.Equal("MIRAZO / SYTAVEL ECHO", frm.RadioButtonCeeScope.Text)
            ' Next stays disabled until an instrument is picked, and checking EVLATEC Pro enables
            ' it.
            Assert.False(frm.btnNext.Enabled)
            Dim formats As New List(Of String)
            For Each item As Object In frm.cmbOutputFormat.Items
                formats.Add(CStr(item))
            Next
            ' The output format list holds exactly these three items, in this order.
            Assert.Equal(New String() {"Evlatec", "HYPACK", "HYPACK RTK"}, formats.ToArray())
            frm.RadioButtonEvlatec.Checked = True
            Assert.True(frm.btnNext.Enabled)
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
