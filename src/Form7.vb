Imports System.Data.OleDb

Public Class Form7

    ''' <summary>
    ''' Checks run in order: a wrong old password is reported before an empty or mismatched new one,
    ''' and Q140 is written only when all three pass.
    ''' </summary>
    Private Sub BQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQueDing.Click
        If TJiu.Text <> Form3.DuQnbase()(140) Then
            MsgBox("原密码错误。")
        ElseIf TXin1.Text = "" Then
            MsgBox("新密码不能为空。")
        ElseIf TXin1.Text <> TXin2.Text Then
            MsgBox("两次输入的新密码不一致。")
        Else
            Dim conn As New OleDbConnection
            conn.ConnectionString = My.Forms.Form1.DB_CnStr()
            conn.Open()
            Dim cmd As New OleDbCommand("update qnbase set [Q140]=? where [Q0]=1", conn)
            ' The new password goes in as a positional parameter, not spliced into the SQL text.
            cmd.Parameters.AddWithValue("?", TXin1.Text)
            cmd.ExecuteNonQuery()
            conn.Close()
            conn = Nothing
            MsgBox("密码修改成功。")
            Me.Close()
        End If
    End Sub
End Class
