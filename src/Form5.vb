Imports System.Data.OleDb

Public Class Form5

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()

        ' Q0 grows with every record, so the newest record comes first.
        Dim CmdStr As String = "select Q1,Q2,Q3,Q4,Q5,Q6,Q7,Q8 from zhongjiang order by Q0 desc"
        Dim cmd As New OleDbCommand(CmdStr, conn)
        Dim da As New OleDbDataAdapter(cmd)
        Dim ds As New DataSet
        da.Fill(ds, "zhongjiang")
        DataGridView1.DataSource = ds.Tables("zhongjiang")
        DataGridView1.Columns(0).HeaderText = "时间"
        DataGridView1.Columns(1).HeaderText = "金蛋"
        DataGridView1.Columns(2).HeaderText = "奖项"

        ' shuru rows 1 to 5 are the inputs stored in zhongjiang Q4 to Q8, and QA is their label.
        CmdStr = "select * from shuru"
        cmd = New OleDbCommand(CmdStr, conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        While oldr.Read
            If Not IsDBNull(oldr("QA")) Then
                DataGridView1.Columns(CInt(oldr("Q0")) + 2).HeaderText = oldr("QA")
            End If
        End While
        oldr.Close()
        conn.Close()
        conn = Nothing
    End Sub
End Class
