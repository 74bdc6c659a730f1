Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ClockED_Config.config
        End Sub
    End Class
End Namespace
