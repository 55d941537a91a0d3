Imports System.Data.OleDb

Public Class Form4

    Private Sub BQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQueDing.Click
        If TMiMa.Text = "" Then
            MsgBox("请输入密码。")
            Exit Sub
        End If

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
        conn.Close()
        conn = Nothing

        If TMiMa.Text = MiMa Then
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
