' Saves edits made on this part of Form2 straight into the one qnbase row whose q0 is 1, with one
' column per control named after the control's number (T78 writes q78). Each check box, text box
' and font handler opens its own connection from DB_CnStr, runs a single UPDATE and closes it, so
' nothing is held between events. The check box and text box handlers first test the shared
' isFirstPostBack flag and write nothing while it is False. The two image buttons copy or shrink a
' picked picture, pass its relative path to EditTextSub and show a scaled preview on the button.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the inverse of the check state as text: checked writes "0" and unchecked writes "1".
    ''' T82, T88, T93 and T97 use the same mapping for their own columns.
    ''' </summary>
    Private Sub T76_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T76.CheckedChanged
        ' Events raised while isFirstPostBack is False return before a connection is opened, so
        ' setting the control from code at such a time leaves the database unchanged.
        If Not isFirstPostBack Then Return
        Dim m1 As String
        If T76.Checked = True Then m1 = "0" Else m1 = "1"
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql2 As String
        ' The value is quoted, so the column receives the one-character text "0" or "1". Only the
        ' row with q0 = 1 is changed.
        sql2 = "update qnbase set [q76]='" & m1 & "' where [q0]=1"
        cm = New OleDbCommand(sql2, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Keeps both the box and column q78 holding a whole number or empty text. The input is
    ''' normalized first, written back to the box, and the box's text is then saved.
    ''' </summary>
    Private Sub T78_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T78.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T78.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            ' CInt rounds to the nearest whole number, with halves going to even: "3.7" becomes
            ' "4" and "2.5" becomes "2". A number beyond the Integer range was cleared above, like
            ' text that is not a number.
            m1 = CInt(m1)
        End If
        ' When the normalized text differs from what was typed, this assignment raises TextChanged
        ' again. The second run sees text that is already whole and saves the same value.
        T78.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        ' The UPDATE reads T78.Text after the write-back, so the normalized value is stored,
        ' quoted as text.
        sql1 = "update qnbase set [q78]='" & T78.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same normalize-then-save steps as T78_TextChanged, for column q79. For example, "12.5"
    ''' becomes "12" and "x" becomes empty text.
    ''' </summary>
    Private Sub T79_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T79.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T79.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T79.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q79]='" & T79.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q80.
    ''' </summary>
    Private Sub T80_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T80.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T80.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T80.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q80]='" & T80.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q81. Text that is not a number is saved as empty
    ''' text rather than rejected.
    ''' </summary>
    Private Sub T81_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T81.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T81.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T81.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q81]='" & T81.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same inverted mapping as T76_CheckedChanged, written to q82: a cleared box stores "1".
    ''' </summary>
    Private Sub T82_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T82.CheckedChanged
        If Not isFirstPostBack Then Return
        Dim m1 As String
        If T82.Checked = True Then m1 = "0" Else m1 = "1"
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q82]='" & m1 & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Lets the user pick an image for setting q77 and previews it on Button7. Button6_Click
    ''' repeats these steps for q83.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try
            ' FileName is cleared before the dialog opens, so cancelling leaves it empty and the
            ' check below returns with nothing changed. The dialog's return value is not read.
            OpenFileDialog1.FileName = "" : OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim ppp As String = Application.StartupPath
            Dim pp As String = OpenFileDialog1.FileName
            If pp = "" Then Return
            ' A file already inside the startup folder is stored by its path relative to that
            ' folder. With StartupPath "C:\App" and file "C:\App\images\a.png", removing "C:\App"
            ' leaves "\images\a.png", and dropping its first character gives "images\a.png".
            ' Requiring the separator after the prefix keeps "C:\App2\a.png" from matching.
            If Strings.Left(pp, Len(ppp) + 1) = ppp & Path.DirectorySeparatorChar Then
                pp = Strings.Right(Replace(pp, ppp, ""), Len(Replace(pp, ppp, "")) - 1)
            Else
                ' A file outside the startup folder is passed through GetMinPic1, and the result
                ' is saved in the images subfolder under its original file name. Any file of that
                ' name already there is replaced. Both images are disposed right after saving, and
                ' Pzz is reset.
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                pp = Application.StartupPath & "/images/" : Pzz = Me.GetMinPic1(YuanTu)
                Pzz.Save(pp & Path.GetFileName(OpenFileDialog1.FileName)) : Pzz.Dispose() : YuanTu.Dispose() : Pzz = Nothing
                ' Both branches end with a path relative to the startup folder, which is what
                ' EditTextSub receives.
                pp = "images/" & Path.GetFileName(OpenFileDialog1.FileName)
            End If
            ' Only the relative path and the column name are passed here; the storing itself is
            ' done in EditTextSub.
            Call EditTextSub(pp, "q77", 1)
            ' A failed preview is swallowed here, so the stored path stays and no message appears.
            ' Only errors from picking, shrinking or saving reach the outer handler.
            Try
                Dim bmp As Image
                ' The preview is read back through the stored relative path, so it shows the saved
                ' copy rather than the picked original.
                Dim Myimage As Image = Image.FromFile(Application.StartupPath & "/" & pp)
                ' The preview is scaled to 2 pixels less than the button in each direction. The
                ' source image is disposed right after, which releases the file that
                ' Image.FromFile keeps open until disposal.
                bmp = New Bitmap(Myimage, Button7.Width - 2, Button7.Height - 2)
                Myimage.Dispose() : Button7.Image = bmp
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' Shows the exception text, then a fixed hint line, then LianXi.
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Button7_Click, but the path goes to q83 and the preview to Button6.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            OpenFileDialog1.FileName = "" : OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim ppp As String = Application.StartupPath
            Dim pp As String = OpenFileDialog1.FileName
            If pp = "" Then Return
            If Strings.Left(pp, Len(ppp) + 1) = ppp & Path.DirectorySeparatorChar Then
                pp = Strings.Right(Replace(pp, ppp, ""), Len(Replace(pp, ppp, "")) - 1)
            Else
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                pp = Application.StartupPath & "/images/" : Pzz = Me.GetMinPic1(YuanTu)
                Pzz.Save(pp & Path.GetFileName(OpenFileDialog1.FileName)) : Pzz.Dispose() : YuanTu.Dispose() : Pzz = Nothing
                pp = "images/" & Path.GetFileName(OpenFileDialog1.FileName)
            End If
            Call EditTextSub(pp, "q83", 1)
            Try
                Dim bmp As Image
                Dim Myimage As Image = Image.FromFile(Application.StartupPath & "/" & pp)
                bmp = New Bitmap(Myimage, Button6.Width - 2, Button6.Height - 2)
                Myimage.Dispose() : Button6.Image = bmp
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q84.
    ''' </summary>
    Private Sub T84_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T84.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T84.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T84.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q84]='" & T84.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q85.
    ''' </summary>
    Private Sub T85_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T85.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T85.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T85.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q85]='" & T85.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q86.
    ''' </summary>
    Private Sub T86_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T86.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T86.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T86.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q86]='" & T86.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q87.
    ''' </summary>
    Private Sub T87_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T87.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T87.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T87.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q87]='" & T87.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same inverted mapping as T76_CheckedChanged, written to q88.
    ''' </summary>
    Private Sub T88_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T88.CheckedChanged
        If Not isFirstPostBack Then Return
        Dim m1 As String
        If T88.Checked = True Then m1 = "0" Else m1 = "1"
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q88]='" & m1 & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Unlike the numeric boxes, T89 is saved exactly as typed, with no number check and no
    ''' write-back.
    ''' </summary>
    Private Sub T89_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T89.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        ' OleDb fills the ? placeholder by position and ignores the "@q89" name, so the order in
        ' which parameters are added is what matters.
        sql1 = "update qnbase set [q89]=? where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.Parameters.AddWithValue("@q89", T89.Text)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Lets the user choose T90's font and colour, applies them to T90, and stores them in q90 as
    ''' one comma-separated text. It has no isFirstPostBack test, because only a click runs it.
    ''' </summary>
    Private Sub T90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T90.Click
        ' Any failure, including opening the connection, is ignored without a message. By then T90
        ' may already show the new font.
        Try
            ' The dialog is preset from T90, so a cancelled dialog still holds T90's current font
            ' and colour, and cancelling rewrites the same values.
            FontDialog1.Font = T90.Font
            FontDialog1.Color = T90.ForeColor
            FontDialog1.ShowDialog()
            Dim cn As New OleDbConnection ' 连接
            cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
            T90.Font = FontDialog1.Font
            T90.ForeColor = FontDialog1.Color
            ' Color.ToString gives "Color [Red]" for a named colour, which becomes "Red". An
            ' unnamed colour gives "Color [A=255, R=10, G=20, B=30]", and its inner commas pass
            ' into d2 unchanged.
            Dim d2 As String = Replace(Replace(FontDialog1.Color.ToString, "Color [", ""), "]", "")
            ' Font.ToString has the form "[Font: Name=Arial, Size=9, Units=3, GdiCharSet=1,
            ' GdiVerticalFont=False]". Mid drops the outer brackets before the text is split on
            ' commas.
            Dim a As Object() = Split(Mid(FontDialog1.Font.ToString, 2, Len(FontDialog1.Font.ToString) - 2), ",")
            Dim b As Object(), i
            For i = LBound(a) To UBound(a)
                ' Each piece keeps only its text after "=", with True and False turned into 1 and
                ' 0. For the example above this appends ",Arial,9,3,1,0".
                b = Split(CStr(a(i)), "=")
                d2 = d2 & "," & Replace(Replace(CStr(b(1)), "True", "1"), "False", "0")
            Next
            ' Font.ToString carries no style, so Bold, Italic, Underline and Strikeout are
            ' appended as four 1/0 flags in that order. A bold, red, 9-point Arial ends as
            ' "Red,Arial,9,3,1,0,1,0,0,0".
            If FontDialog1.Font.Bold = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Italic = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Underline = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Strikeout = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            Dim cm As OleDbCommand ' 命令
            Dim sql2 As String
            ' The text goes in as a parameter, so its commas and spaces are stored unchanged.
            sql2 = "update qnbase set [q90]=? where [q0]=1"
            cm = New OleDbCommand(sql2, cn)
            cm.Parameters.AddWithValue("@q90", d2)
            cm.ExecuteNonQuery()
            cn.Close() : cn = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as T90_Click for T94 and column q94. The stored text follows the same field
    ''' order, so both can be read back the same way.
    ''' </summary>
    Private Sub T94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T94.Click
        Try
            FontDialog1.Font = T94.Font
            FontDialog1.Color = T94.ForeColor
            FontDialog1.ShowDialog()
            Dim cn As New OleDbConnection ' 连接
            cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
            T94.Font = FontDialog1.Font
            T94.ForeColor = FontDialog1.Color
            Dim d2 As String = Replace(Replace(FontDialog1.Color.ToString, "Color [", ""), "]", "")
            Dim a As Object() = Split(Mid(FontDialog1.Font.ToString, 2, Len(FontDialog1.Font.ToString) - 2), ",")
            Dim b As Object(), i
            For i = LBound(a) To UBound(a)
                b = Split(CStr(a(i)), "=")
                d2 = d2 & "," & Replace(Replace(CStr(b(1)), "True", "1"), "False", "0")
            Next
            If FontDialog1.Font.Bold = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Italic = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Underline = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            If FontDialog1.Font.Strikeout = True Then
                d2 = d2 & ",1"
            Else
                d2 = d2 & ",0"
            End If
            Dim cm As OleDbCommand ' 命令
            Dim sql2 As String
            sql2 = "update qnbase set [q94]=? where [q0]=1"
            cm = New OleDbCommand(sql2, cn)
            cm.Parameters.AddWithValue("@q94", d2)
            cm.ExecuteNonQuery()
            cn.Close() : cn = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q91.
    ''' </summary>
    Private Sub T91_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T91.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T91.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T91.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q91]='" & T91.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q92.
    ''' </summary>
    Private Sub T92_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T92.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T92.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T92.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q92]='" & T92.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same inverted mapping as T76_CheckedChanged, written to q93.
    ''' </summary>
    Private Sub T93_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T93.CheckedChanged
        If Not isFirstPostBack Then Return
        Dim m1 As String
        If T93.Checked = True Then m1 = "0" Else m1 = "1"
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q93]='" & m1 & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q95.
    ''' </summary>
    Private Sub T95_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T95.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T95.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T95.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q95]='" & T95.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q96.
    ''' </summary>
    Private Sub T96_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T96.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T96.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T96.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q96]='" & T96.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same inverted mapping as T76_CheckedChanged, written to q97.
    ''' </summary>
    Private Sub T97_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T97.CheckedChanged
        If Not isFirstPostBack Then Return
        Dim m1 As String
        If T97.Checked = True Then m1 = "0" Else m1 = "1"
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q97]='" & m1 & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q99.
    ''' </summary>
    Private Sub T99_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T99.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T99.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T99.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q99]='" & T99.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub
    ''' <summary>
    ''' Same steps as T78_TextChanged, saving into q100. Whitespace-only or empty text is not
    ''' numeric, so it is stored as empty text.
    ''' </summary>
    Private Sub T100_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T100.TextChanged
        If Not isFirstPostBack Then Return
        Dim cn As New OleDbConnection ' 连接
        cn.ConnectionString = DB_CnStr() : cn.Open() ' 连接属性
        Dim m1 As String = T100.Text
        If IsDBNull(m1) Then
            m1 = ""
        ElseIf Not IsNumeric(m1) OrElse Math.Abs(CDbl(m1)) > Integer.MaxValue Then
            m1 = ""
        Else
            m1 = CInt(m1)
        End If
        T100.Text = m1
        Dim cm As OleDbCommand ' 命令
        Dim sql1 As String
        sql1 = "update qnbase set [q100]='" & T100.Text & "' where [q0]=1"
        cm = New OleDbCommand(sql1, cn)
        cm.ExecuteNonQuery()
        cn.Close() : cn = Nothing
    End Sub

End Class
