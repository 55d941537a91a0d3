' Keeps the jiangxiang table in step with per-prize input boxes on Panel1 and rebuilds or reloads
' the views that show those prizes. Each box handler splits the sending control's name on "_" and
' uses the second part as the row key [q0]. So "JX5_3" updates the row where [q0]=3. Numeric
' handlers clean the entry, write the value back to the box and store it in their own column.
' Deleting a prize clears and rebuilds the panel, and BuJiangShowJX binds the prize list to
' ComboBox3.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Sub JX4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If isFirstPostBack = True Then '该事件在页面被初始化时也被触发，造成不必要的数据库操作，isFirstPostBack为假时不执行此方法
            ' str(1) is pasted into the SQL unquoted, so the name suffix must be the numeric key.
            Dim str() As Object = Split(sender.name, "_")
            Dim updateStr As String

            Dim conn As New OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            conn.ConnectionString = DB_CnStr()
            Dim num As Integer

            conn.Open()
            ' Each invalid case sets both the stored value and the box text to 0, so the screen
            ' matches the database.
            If IsDBNull(sender.text) = True Then
                num = 0
                sender.text = 0
            ElseIf IsNumeric(sender.text) = False Then
                num = 0
                sender.text = 0
            ElseIf sender.text < 0 Or sender.text > Integer.MaxValue Then
                num = 0
                sender.text = 0
            Else
                num = sender.text
                sender.text = CInt(sender.text)
            End If

            updateStr = "update jiangxiang set [q4]=" & num & " where [q0]=" & str(1) & ""
            cmd = New OleDb.OleDbCommand(updateStr, conn)
            cmd.ExecuteNonQuery()

            conn.Close()
            conn = Nothing
            ' Refreshes the prize management view after every saved change.
            ShowJXGL()
        End If
    End Sub

    Private Sub JX5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If isFirstPostBack = True Then '该事件在页面被初始化时也被触发，造成不必要的数据库操作，isFirstPostBack为假时不执行此方法
            Dim str() As Object = Split(sender.name, "_")
            Dim updateStr As String

            Dim conn As New OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            conn.ConnectionString = DB_CnStr()
            Dim num As Integer

            conn.Open()
            If IsDBNull(sender.text) = True Then
                num = 0
                sender.text = 0
            ElseIf IsNumeric(sender.text) = False OrElse Math.Abs(CDbl(sender.text)) > Integer.MaxValue Then
                num = 0
                sender.text = 0
            Else
                num = sender.text
                sender.text = CInt(sender.text)
            End If

            updateStr = "update jiangxiang set [q5]=" & num & " where [q0]=" & str(1) & ""
            cmd = New OleDb.OleDbCommand(updateStr, conn)
            cmd.ExecuteNonQuery()

            conn.Close()
            conn = Nothing
            ' When T16 shows the probability-based mode, the box stops here and JX4 is left
            ' unchanged.
            If T16.Text = "按概率出奖" Then
                Exit Sub
            End If

            ' Mirrors q5 into the same prize's JX4 box, with negatives clamped to "0". For
            ' example, -3 in q5 shows as "0" in JX4_3.
            If num < 0 Then
                Panel1.Controls.Item("JX4_" & str(1)).text = "0"
            Else
                Panel1.Controls.Item("JX4_" & str(1)).text = num
            End If

        End If
    End Sub

    Private Sub JX6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If isFirstPostBack = True Then '该事件在页面被初始化时也被触发，造成不必要的数据库操作，isFirstPostBack为假时不执行此方法
            Dim str() As Object = Split(sender.name, "_")
            Dim updateStr As String

            Dim conn As New OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            conn.ConnectionString = DB_CnStr()

            conn.Open()

            ' q6 is stored as raw text with no numeric check, passed through a positional
            ' parameter.
            updateStr = "update jiangxiang set [q6]=? where [q0]=" & str(1) & ""
            cmd = New OleDb.OleDbCommand(updateStr, conn)
            cmd.Parameters.AddWithValue("@q6", CStr(sender.text))
            cmd.ExecuteNonQuery()

            conn.Close()
            conn = Nothing

        End If
    End Sub

    Private Sub JX8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If isFirstPostBack = True Then '该事件在页面被初始化时也被触发，造成不必要的数据库操作，isFirstPostBack为假时不执行此方法
            Dim str() As Object = Split(sender.name, "_")
            Dim updateStr As String

            Dim conn As New OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            conn.ConnectionString = DB_CnStr()
            Dim num As Integer

            conn.Open()
            If IsDBNull(sender.text) = True Then
                num = 0
                sender.text = 0
            ElseIf IsNumeric(sender.text) = False OrElse Math.Abs(CDbl(sender.text)) > Integer.MaxValue Then
                num = 0
                sender.text = 0
            Else
                num = sender.text
                sender.text = CInt(sender.text)
            End If

            updateStr = "update jiangxiang set [q8]=" & num & " where [q0]=" & str(1) & ""
            cmd = New OleDb.OleDbCommand(updateStr, conn)
            cmd.ExecuteNonQuery()

            conn.Close()
            conn = Nothing

        End If
    End Sub

    Private Sub JXDel_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Nothing is changed unless the user confirms with Yes.
        Dim result As MsgBoxResult = MsgBox("是否确定要删除该奖项？", MsgBoxStyle.YesNo, "全能抽奖提示您")
        If result = MsgBoxResult.Yes Then
            Dim str() As Object = Split(sender.name, "_")
            Dim conn As New OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            conn.ConnectionString = DB_CnStr()

            conn.Open()

            '删除记录
            Dim s As String = "delete * from jiangxiang where [q0]=" & str(1) & ""
            cmd = New OleDb.OleDbCommand(s, conn)
            cmd.ExecuteNonQuery()

            conn.Close()
            conn = Nothing
            ' Per-prize controls are removed and disposed before ShowJX is called, because the deleted
            ' prize's boxes would otherwise stay on the panel, and their window handles in memory.
            For Each Kj As Control In Panel1.Controls.Cast(Of Control)().ToList()
                Kj.Dispose()
            Next
            Panel1.Controls.Clear()
            ' Rebuilds the prize controls from the remaining rows.
            ShowJX()
        End If
    End Sub
    Public Sub BuJiangShowJX()
        Dim conn As New OleDb.OleDbConnection
        Dim adp As OleDb.OleDbDataAdapter
        Dim cmd As OleDb.OleDbCommand
        Dim ds As New DataSet  '创建记录集
        conn.ConnectionString = DB_CnStr()

        conn.Open()

        cmd = New OleDb.OleDbCommand
        cmd.Connection = conn
        ' Ordering by Q0 fixes the combo box order to ascending key.
        cmd.CommandText = "select Q0,Q1 from jiangxiang order by Q0 asc"
        adp = New OleDb.OleDbDataAdapter(cmd)
        adp.Fill(ds, "shuju")

        Dim dt As DataTable
        dt = ds.Tables(0)

        ' Each combo item shows the prize's Q1 and returns its Q0 key as SelectedValue.
        ComboBox3.DataSource = dt
        ComboBox3.DisplayMember = "Q1"
        ComboBox3.ValueMember = "Q0"

        conn.Close()
        conn = Nothing
    End Sub
End Class
