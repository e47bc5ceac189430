Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.StudyConfig.frmConfig
        End Sub

    End Class

End Namespace
