Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Starts the wizard through ceeMain's default instance, the one the format classes read.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CydaRel.ceeMain
        End Sub

    End Class

End Namespace
