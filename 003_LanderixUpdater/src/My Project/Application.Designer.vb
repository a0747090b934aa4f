Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.LanderixUpdater.frmMain
        End Sub

    End Class

End Namespace
