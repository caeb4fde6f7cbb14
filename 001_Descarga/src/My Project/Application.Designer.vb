Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Descarga.duropag3
        End Sub
    End Class
End Namespace
