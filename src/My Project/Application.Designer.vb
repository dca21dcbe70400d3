Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.errKiller.errorWindowKillerForm
        End Sub
    End Class
End Namespace
