Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' FrmMain is the startup window the application framework opens first.
            Me.MainForm = New FrmMain()
        End Sub
    End Class
End Namespace
