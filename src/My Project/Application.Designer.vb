Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ralvaNix.frmMain
        End Sub
    End Class
End Namespace
