Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.HDXWatcher.Small_Overlay
        End Sub
    End Class
End Namespace
