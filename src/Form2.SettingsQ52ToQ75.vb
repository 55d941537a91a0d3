Option Explicit On
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves T54 as a whole number into q54. T55, T56, T59 to T62, T65, T66 and T68 to T71 repeat
    ''' these steps, each with its own column.
    ''' </summary>
    Private Sub T54_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T54.TextChanged
        ' Writes happen only while isFirstPostBack is True, so text put into T54 while it is False
        ' changes the box without touching qnbase. The test comes before the connection is
        ' created, so in that case no connection is opened at all.
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            ' Each change opens its own connection from DB_CnStr and closes it at the end, and
            ' none is kept between keystrokes. There is no Try here, so an error from Open or
            ' ExecuteNonQuery leaves the handler at that point and propagates out of the event.
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT54 As String
            strT54 = Me.T54.Text
            ' There are three outcomes. Text that is not a number, including an empty box, becomes
            ' "". A number whose size exceeds Integer.MaxValue also becomes "". Anything else is
            ' rounded to a whole number. "-2147483648" is cleared, because its absolute value
            ' 2147483648 is one more than Integer.MaxValue.
            If IsDBNull(strT54) Then
                strT54 = ""
            ElseIf Not IsNumeric(strT54) OrElse Math.Abs(CDbl(strT54)) > Integer.MaxValue Then
                strT54 = ""
            Else
                ' CInt rounds half to even, so "2.5" becomes 2 and "3.5" becomes 4. A value beyond
                ' the Int32 range was cleared above, like text that is not a number.
                strT54 = CInt(strT54)
            End If
            ' Assigning Text raises TextChanged again when the text differs, as when "7.0" becomes
            ' "7". The nested call then sees an integer string or an empty box and leaves the text
            ' as it is, so the change stops there. The row is written once by the nested call and
            ' once more here with the same value.
            Me.T54.Text = strT54
            ' Only the row with q0 = 1 is updated. If that row is missing, the command changes
            ' nothing and raises no error.
            Dim Sstr As String = "update qnbase set [q54]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            ' OLE DB matches parameters by position, so the "?" name is never used and the one
            ' value fills the one placeholder. The value is read back from the box after
            ' normalising, so q54 gets either "" or the whole-number string, never the raw input.
            CB.Parameters.AddWithValue("?", Me.T54.Text)
            CB.ExecuteNonQuery()
            ' Close releases the connection before the handler returns, and the following line
            ' only drops the local reference.
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T55_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T55.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT55 As String
            strT55 = Me.T55.Text
            If IsDBNull(strT55) Then
                strT55 = ""
            ElseIf Not IsNumeric(strT55) OrElse Math.Abs(CDbl(strT55)) > Integer.MaxValue Then
                strT55 = ""
            Else
                ' With "-0.5" the rounding gives 0, so the box shows "0". With "12.49" it gives
                ' 12.
                strT55 = CInt(strT55)
            End If
            Me.T55.Text = strT55
            Dim Sstr As String = "update qnbase set [q55]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T55.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T56_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T56.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT56 As String
            strT56 = Me.T56.Text
            If IsDBNull(strT56) Then
                strT56 = ""
            ElseIf Not IsNumeric(strT56) OrElse Math.Abs(CDbl(strT56)) > Integer.MaxValue Then
                strT56 = ""
            Else
                ' The Integer result turns back into text when assigned to the String, so "0042"
                ' comes out as "42" both in the box and in q56.
                strT56 = CInt(strT56)
            End If
            Me.T56.Text = strT56
            Dim Sstr As String = "update qnbase set [q56]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T56.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Picks the image for Button3 and stores its path in q52. Button4 (q58), Button5 (q67) and
    ''' Button8 (q75) follow the same steps.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' FileName and Filter are set again on every click because OpenFileDialog1 is shared
            ' by all four image buttons.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            ' The dialog result is not checked. Cancelling leaves FileName empty because it was
            ' cleared above, so the block below is skipped.
            OpenFileDialog1.ShowDialog()
            ' StartupPath has no trailing separator, and the prefix test below relies on that when
            ' it appends one.
            Dim strApp As String = System.Windows.Forms.Application.StartupPath
            Dim tsName As String = OpenFileDialog1.FileName
            ' The prefix test includes the separator after StartupPath. With StartupPath "C:\App",
            ' a file "C:\AppData\a.png" is therefore not taken as being inside the program folder
            ' and goes to the copy branch instead.
            If tsName <> "" Then
                ' A file already under the program folder is stored by its path relative to
                ' StartupPath. With StartupPath "C:\App" and file "C:\App\img\a.png", removing the
                ' prefix leaves "\img\a.png", and dropping its first character gives "img\a.png".
                If Strings.Left(tsName, Len(strApp) + 1) = strApp & System.IO.Path.DirectorySeparatorChar Then
                    ' A file that already sits under the images folder is also taken by this
                    ' branch, so it is stored by its subpath and never copied onto itself.
                    tsName = Strings.Right(Replace(tsName, strApp, ""), Len(Replace(tsName, strApp, "")) - 1)
                Else
                    ' Any other file is passed through GetMinPic1 and saved under images with its
                    ' original file name, replacing a same-named file already there. The stored
                    ' path is then "images/" followed by that name.
                    tsName = System.Windows.Forms.Application.StartupPath & "/images/"
                    ' FromFile keeps the source file open until YuanTu is disposed. The copy is
                    ' saved before both images are disposed. Pzz is a form-level field shared with
                    ' the other image buttons and is cleared after each save.
                    Dim YuanTu As System.Drawing.Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic1(YuanTu)
                    ' If the images folder does not exist or the target file is in use, Save
                    ' throws. The outer Catch then shows the message, and EditTextSub is never
                    ' reached, so q52 keeps its old path.
                    Pzz.Save(tsName & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    ' The stored path uses "/" here, while the branch above keeps "\" separators,
                    ' so q52 can hold either form.
                    tsName = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
                EditTextSub(tsName, "q52", 1)
                ' A preview failure is ignored; by this point the path has already been saved.
                Try
                    ' The preview reloads the file through its stored relative path, so it shows
                    ' what q52 now points to rather than the picked original.
                    Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/" & tsName)
                    ' The preview is 2 pixels smaller than the button each way, so a 60 by 40
                    ' button gets a 58 by 38 image. The source image is disposed right after this
                    ' copy so the preview does not keep the file open.
                    Dim iconBmp As New System.Drawing.Bitmap(img, Button3.Width - 2, Button3.Height - 2)
                    img.Dispose()
                    Button3.Image = iconBmp
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ' Any error in picking, copying or saving ends here. The message asks the operator to
            ' close the draw screen and try again, followed by LianXi.
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

    Private Sub T57_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T57.CheckedChanged
        ' CheckedChanged fires for both checking and unchecking, so each toggle writes q57 once.
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As System.Data.OleDb.OleDbConnection
            Dim Sstr As String, T57s As String
            ' A checked box is stored as "0" and an unchecked one as "1". T63, T72, T73 and T74
            ' use the same inverted mapping.
            If T57.Checked Then T57s = "0" Else T57s = "1"
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            ' The value is written into the SQL text itself, and it can only be "0" or "1".
            Sstr = "update qnbase set [q57]='" & T57s & "' where [q0]=1"
            ' ExecuteNonQuery runs without a Try, so a database error escapes this handler after
            ' the box has already changed state.
            CB = New OleDbCommand(Sstr, CN)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim strApp As String = System.Windows.Forms.Application.StartupPath
            Dim tsName As String = OpenFileDialog1.FileName
            If tsName <> "" Then
                If Strings.Left(tsName, Len(strApp) + 1) = strApp & System.IO.Path.DirectorySeparatorChar Then
                    tsName = Strings.Right(Replace(tsName, strApp, ""), Len(Replace(tsName, strApp, "")) - 1)
                Else
                    tsName = System.Windows.Forms.Application.StartupPath & "/images/"
                    Dim YuanTu As System.Drawing.Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic1(YuanTu)
                    Pzz.Save(tsName & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    tsName = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
                EditTextSub(tsName, "q58", 1)
                Try
                    Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/" & tsName)
                    ' If the button is 2 pixels wide or high or smaller, the size passed here is
                    ' zero or below and the Bitmap constructor throws. The inner Catch then leaves
                    ' the old button image in place while q58 already holds the new path.
                    Dim iconBmp As New System.Drawing.Bitmap(img, Button4.Width - 2, Button4.Height - 2)
                    img.Dispose()
                    Button4.Image = iconBmp
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

    Private Sub T59_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T59.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT59 As String
            strT59 = Me.T59.Text
            If IsDBNull(strT59) Then
                strT59 = ""
            ElseIf Not IsNumeric(strT59) OrElse Math.Abs(CDbl(strT59)) > Integer.MaxValue Then
                strT59 = ""
            Else
                ' Near the upper bound, "2147483647.4" is cleared by the range test even though
                ' rounding would fit. "2147483646.6" passes and rounds up to 2147483647.
                strT59 = CInt(strT59)
            End If
            Me.T59.Text = strT59
            Dim Sstr As String = "update qnbase set [q59]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T59.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T60_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T60.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT60 As String
            ' This runs on every keystroke, so each partial entry is judged on its own. Typing
            ' "-5" one key at a time clears the box at "-", which is not a number, so the minus
            ' sign never stays.
            strT60 = Me.T60.Text
            If IsDBNull(strT60) Then
                strT60 = ""
            ElseIf Not IsNumeric(strT60) OrElse Math.Abs(CDbl(strT60)) > Integer.MaxValue Then
                strT60 = ""
            Else
                strT60 = CInt(strT60)
            End If
            Me.T60.Text = strT60
            Dim Sstr As String = "update qnbase set [q60]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T60.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T61_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T61.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT61 As String
            strT61 = Me.T61.Text
            If IsDBNull(strT61) Then
                strT61 = ""
            ElseIf Not IsNumeric(strT61) OrElse Math.Abs(CDbl(strT61)) > Integer.MaxValue Then
                strT61 = ""
            Else
                strT61 = CInt(strT61)
            End If
            Me.T61.Text = strT61
            ' Control and column pair up by number, with T60 writing q60. A copied handler must
            ' change the control it reads, the Handles clause and the column name in this SQL
            ' together.
            Dim Sstr As String = "update qnbase set [q61]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T61.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T62_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T62.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT62 As String
            strT62 = Me.T62.Text
            If IsDBNull(strT62) Then
                strT62 = ""
            ElseIf Not IsNumeric(strT62) OrElse Math.Abs(CDbl(strT62)) > Integer.MaxValue Then
                strT62 = ""
            Else
                strT62 = CInt(strT62)
            End If
            ' An emptied box stores "" in q62, the same as text that is not a number.
            Me.T62.Text = strT62
            Dim Sstr As String = "update qnbase set [q62]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T62.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T63_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T63.CheckedChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As System.Data.OleDb.OleDbConnection
            Dim Sstr As String, T63s As String
            If T63.Checked Then T63s = "0" Else T63s = "1"
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            ' The value goes in as a quoted literal, so q63 receives the text '0' or '1'.
            Sstr = "update qnbase set [q63]='" & T63s & "' where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Saves the font and colour of T64 to q64 as one comma-separated string. It runs on every
    ''' click, whatever isFirstPostBack holds.
    ''' </summary>
    Private Sub T64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T64.Click
        ' Everything, the dialog included, is inside one Try whose Catch is empty. Any failure
        ' therefore ends the handler with no message.
        Try
            FontDialog1.Font = T64.Font
            FontDialog1.Color = T64.ForeColor
            ' The dialog result is not checked. Because the dialog starts from the current font
            ' and colour of T64, cancelling saves those unchanged values again.
            FontDialog1.ShowDialog()
            ' The connection is opened only after the dialog closes, so it is not held while the
            ' user is choosing.
            Dim CN As System.Data.OleDb.OleDbConnection
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            ' The new font and colour are shown on T64 before the save. If the save fails, the
            ' error is swallowed below and the button keeps them although q64 is unchanged.
            T64.Font = FontDialog1.Font
            T64.ForeColor = FontDialog1.Color
            ' A colour without a name, such as one picked by RGB, prints as "Color [A=255, R=10,
            ' G=20, B=30]". After the replacements it keeps its inner commas, so the saved string
            ' then has three extra comma-separated fields before the font values.
            Dim strt64colors As String
            ' A named colour such as "Color [Red]" becomes "Red".
            strt64colors = Replace(Replace(FontDialog1.Color.ToString(), "Color [", ""), "]", "")
            ' These are declared without types, so they hold Object values at run time. l64 gets
            ' the comma pieces and s64 one name and value pair.
            Dim l64(), s64()
            Dim i64
            ' Font.ToString gives text like "[Font: Name=Arial, Size=9, Units=3, GdiCharSet=1,
            ' GdiVerticalFont=False]". Dropping the outer brackets, splitting on commas and
            ' keeping each part after "=" appends Arial, 9, 3, 1 and 0.
            l64 = Split(Mid(FontDialog1.Font.ToString, 2, Len(FontDialog1.Font.ToString) - 2), ",")
            ' Split returns a zero-based array, so the loop visits every piece. Each piece is
            ' split at "=" and only the part after it is kept. Turning True and False into 1 and 0
            ' affects the GdiVerticalFont value.
            For i64 = LBound(l64) To UBound(l64)
                s64 = Split(l64(i64), "=")
                strt64colors = strt64colors & "," & Replace(Replace(s64(1), "True", "1"), "False", "0")
            Next
            ' Bold, italic, underline and strikeout follow as 1 or 0 in that order. For bold red 9
            ' pt Arial the saved string is "Red,Arial,9,3,1,0,1,0,0,0".
            If FontDialog1.Font.Bold Then strt64colors = strt64colors & ",1" Else strt64colors = strt64colors & ",0"
            If FontDialog1.Font.Italic Then strt64colors = strt64colors & ",1" Else strt64colors = strt64colors & ",0"
            If FontDialog1.Font.Underline Then strt64colors = strt64colors & ",1" Else strt64colors = strt64colors & ",0"
            If FontDialog1.Font.Strikeout Then strt64colors = strt64colors & ",1" Else strt64colors = strt64colors & ",0"
            Dim CB As OleDbCommand
            ' The whole string goes in as a parameter, so commas or quotes inside it need no SQL
            ' escaping.
            Dim Sstr As String = "update qnbase set [q64]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", strt64colors)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub T65_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T65.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT65 As String
            strT65 = Me.T65.Text
            If IsDBNull(strT65) Then
                strT65 = ""
            ElseIf Not IsNumeric(strT65) OrElse Math.Abs(CDbl(strT65)) > Integer.MaxValue Then
                strT65 = ""
            Else
                strT65 = CInt(strT65)
            End If
            ' With "-1.5" the box becomes "-2", and "-2.5" also becomes "-2". q65 receives the
            ' same text.
            Me.T65.Text = strT65
            Dim Sstr As String = "update qnbase set [q65]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T65.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T66_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T66.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT66 As String
            strT66 = Me.T66.Text
            If IsDBNull(strT66) Then
                strT66 = ""
            ElseIf Not IsNumeric(strT66) OrElse Math.Abs(CDbl(strT66)) > Integer.MaxValue Then
                strT66 = ""
            Else
                strT66 = CInt(strT66)
            End If
            Me.T66.Text = strT66
            Dim Sstr As String = "update qnbase set [q66]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T66.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim strApp As String = System.Windows.Forms.Application.StartupPath
            Dim tsName As String = OpenFileDialog1.FileName
            If tsName <> "" Then
                If Strings.Left(tsName, Len(strApp) + 1) = strApp & System.IO.Path.DirectorySeparatorChar Then
                    tsName = Strings.Right(Replace(tsName, strApp, ""), Len(Replace(tsName, strApp, "")) - 1)
                Else
                    tsName = System.Windows.Forms.Application.StartupPath & "/images/"
                    Dim YuanTu As System.Drawing.Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic1(YuanTu)
                    Pzz.Save(tsName & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    tsName = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
                EditTextSub(tsName, "q67", 1)
                Try
                    ' The full path joins StartupPath, "/" and the stored form. Windows accepts
                    ' both separators, so either kind of stored path opens.
                    Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/" & tsName)
                    Dim iconBmp As New System.Drawing.Bitmap(img, Button5.Width - 2, Button5.Height - 2)
                    img.Dispose()
                    Button5.Image = iconBmp
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

    Private Sub T68_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T68.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT68 As String
            strT68 = Me.T68.Text
            If IsDBNull(strT68) Then
                strT68 = ""
            ElseIf Not IsNumeric(strT68) OrElse Math.Abs(CDbl(strT68)) > Integer.MaxValue Then
                strT68 = ""
            Else
                strT68 = CInt(strT68)
            End If
            Me.T68.Text = strT68
            Dim Sstr As String = "update qnbase set [q68]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T68.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T69_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T69.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT69 As String
            strT69 = Me.T69.Text
            If IsDBNull(strT69) Then
                strT69 = ""
            ElseIf Not IsNumeric(strT69) OrElse Math.Abs(CDbl(strT69)) > Integer.MaxValue Then
                strT69 = ""
            Else
                strT69 = CInt(strT69)
            End If
            Me.T69.Text = strT69
            Dim Sstr As String = "update qnbase set [q69]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            ' AddWithValue takes its type from the Text value, so q69 is sent a string whatever
            ' the column type is.
            CB.Parameters.AddWithValue("?", Me.T69.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T70_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T70.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT70 As String
            strT70 = Me.T70.Text
            If IsDBNull(strT70) Then
                strT70 = ""
            ElseIf Not IsNumeric(strT70) OrElse Math.Abs(CDbl(strT70)) > Integer.MaxValue Then
                strT70 = ""
            Else
                strT70 = CInt(strT70)
            End If
            Me.T70.Text = strT70
            Dim Sstr As String = "update qnbase set [q70]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T70.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T71_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T71.TextChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Dim strT71 As String
            strT71 = Me.T71.Text
            If IsDBNull(strT71) Then
                strT71 = ""
            ElseIf Not IsNumeric(strT71) OrElse Math.Abs(CDbl(strT71)) > Integer.MaxValue Then
                strT71 = ""
            Else
                strT71 = CInt(strT71)
            End If
            Me.T71.Text = strT71
            Dim Sstr As String = "update qnbase set [q71]=? where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.Parameters.AddWithValue("?", Me.T71.Text)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T72_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T72.CheckedChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As System.Data.OleDb.OleDbConnection
            Dim Sstr As String, T72s As String
            ' Any change of Checked writes here, whether it comes from a click or from code, as
            ' long as isFirstPostBack is True.
            If T72.Checked Then T72s = "0" Else T72s = "1"
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Sstr = "update qnbase set [q72]='" & T72s & "' where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T73_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T73.CheckedChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As System.Data.OleDb.OleDbConnection
            Dim Sstr As String, T73s As String
            If T73.Checked Then T73s = "0" Else T73s = "1"
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            Sstr = "update qnbase set [q73]='" & T73s & "' where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub T74_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T74.CheckedChanged
        If Me.isFirstPostBack Then
            Dim CB As OleDbCommand
            Dim CN As System.Data.OleDb.OleDbConnection
            ' On the If line below, the single-line form runs all three statements before Else
            ' when T74 is checked, and all three after Else when it is not.
            Dim Sstr As String, T74s As String
            ' Besides saving, checking T74 disables T38 and T39, and unchecking enables them
            ' again. This happens only while isFirstPostBack is True, so this handler does not set
            ' their state before then.
            If T74.Checked Then T74s = "0" : T38.Enabled = False : T39.Enabled = False Else T74s = "1" : T38.Enabled = True : T39.Enabled = True
            CN = New System.Data.OleDb.OleDbConnection()
            CN.ConnectionString = DB_CnStr()
            CN.Open()
            ' q74 is written after T38 and T39 have changed state, so a failed update still leaves
            ' them enabled or disabled to match the box.
            Sstr = "update qnbase set [q74]='" & T74s & "' where [q0]=1"
            CB = New OleDbCommand(Sstr, CN)
            CB.ExecuteNonQuery()
            CN.Close()
            CN = Nothing
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim strApp As String = System.Windows.Forms.Application.StartupPath
            Dim tsName As String = OpenFileDialog1.FileName
            If tsName <> "" Then
                If Strings.Left(tsName, Len(strApp) + 1) = strApp & System.IO.Path.DirectorySeparatorChar Then
                    tsName = Strings.Right(Replace(tsName, strApp, ""), Len(Replace(tsName, strApp, "")) - 1)
                Else
                    tsName = System.Windows.Forms.Application.StartupPath & "/images/"
                    ' Unlike the other three image buttons, this one shrinks the copy with
                    ' GetMinPic rather than GetMinPic1.
                    Dim YuanTu As System.Drawing.Image = System.Drawing.Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic(YuanTu)
                    Pzz.Save(tsName & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    tsName = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
                ' Whichever branch ran, tsName is now relative to StartupPath, and that relative
                ' form is what goes to q75.
                EditTextSub(tsName, "q75", 1)
                Try
                    Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(System.Windows.Forms.Application.StartupPath & "/" & tsName)
                    ' The preview is sized from Button8 at the moment of the click. Resizing the
                    ' button later does not rescale this bitmap.
                    Dim iconBmp As New System.Drawing.Bitmap(img, Button8.Width - 2, Button8.Height - 2)
                    img.Dispose()
                    Button8.Image = iconBmp
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

End Class
