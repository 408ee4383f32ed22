Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.fenriRen.FenriRen
        End Sub
    End Class
End Namespace
