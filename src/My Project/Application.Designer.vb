Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OscilloViewer.FMOSCL
        End Sub
    End Class
End Namespace
