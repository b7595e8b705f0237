Namespace My
Partial Friend Class MyApplication
    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = Global.DocumentProPackagingUtility.MainForm
    End Sub
End Class
End Namespace
