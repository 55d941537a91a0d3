Imports System.Data.OleDb

Public Class Form7

    Private Sub BQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQueDing.Click
        Dim MiMa As String = ""
        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()

        Dim CmdStr As String = "select * from qnbase where Q0=1"
        Dim cmd As New OleDbCommand(CmdStr, conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        If oldr.Read Then
            If Not IsDBNull(oldr("Q140")) Then
                MiMa = oldr("Q140")
            End If
        End If
        oldr.Close()

        If TJiu.Text <> MiMa Then
            MsgBox("原密码错误。")
        ElseIf TXin1.Text = "" Then
            MsgBox("新密码不能为空。")
        ElseIf TXin1.Text <> TXin2.Text Then
            MsgBox("两次输入的新密码不一致。")
        Else
            Dim s As String = "update qnbase set [Q140]=? where [Q0]=1"
            cmd = New OleDbCommand(s, conn)
            cmd.Parameters.AddWithValue("?", TXin1.Text)
            cmd.ExecuteNonQuery()
            MsgBox("密码修改成功。")
            Me.Close()
        End If
        conn.Close()
        conn = Nothing
    End Sub
End Class
