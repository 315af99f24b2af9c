Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.StartMenuManager.frmMain
        End Sub
    End Class
End Namespace
