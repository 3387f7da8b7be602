Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Auto_TaskKill.frmMain
        End Sub
    End Class
End Namespace
