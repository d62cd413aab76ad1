Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.電力管理ソフト.frmStart
        End Sub
    End Class
End Namespace
