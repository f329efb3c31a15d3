Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Demo_Setup.frmMain
        End Sub

    End Class

End Namespace
