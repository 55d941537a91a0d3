Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.全能转盘抽奖.Form1
        End Sub
    End Class
End Namespace
