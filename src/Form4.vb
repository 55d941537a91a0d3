Public Class Form4

    Private Sub BQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQueDing.Click
        If TMiMa.Text = "" Then
            MsgBox("请输入密码。")
            Exit Sub
        End If

        If TMiMa.Text = Form3.DuQnbase()(140) Then
            ' LTit is set by the tile on Form1 that opened this form.
            If LTit.Text = "登录查看抽奖数据" Then
                My.Forms.Form5.Show()
            Else
                My.Forms.Form2.Show()
            End If
            Me.Close()
        Else
            MsgBox("密码错误，请重新输入。")
        End If
    End Sub
End Class
