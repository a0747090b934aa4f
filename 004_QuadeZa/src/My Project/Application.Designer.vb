Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QuadeZa.frmMain
        End Sub

    End Class

End Namespace
