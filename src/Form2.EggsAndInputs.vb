Imports System.IO
Imports System.Data.OleDb

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "金蛋设置"
    '显示金蛋：每条 jindan 记录一行，控件名为 "JD" & 列号 & "_" & Q0，列与 Panel10 的表头对齐
    Sub ShowEgg()
        ' Num counts the rows read so far and starts at 0, so the first egg in Q0 order is row 1
        ' at y = 30, the second is row 2 at y = 60, and so on.
        Dim Num As Integer
        ' Each column starts under its header label in Panel10, wherever the form's scaling put it.
        Dim X As Integer = Panel10.Left - Panel11.Left
        Dim bm As New OleDbConnection()
        bm.ConnectionString = DB_CnStr()
        bm.Open()
        Dim comm As OleDbCommand = New OleDbCommand("select * from jindan order by Q0 asc", bm)
        Dim rs As OleDbDataReader = comm.ExecuteReader()
        While rs.Read()
            Num = Num + 1
            ' Every control in the row is named from a column tag and this Q0, joined by "_". The
            ' handlers split the name back, so JD6_12 edits column q6 of record 12.
            Dim id As String = rs.Item("Q0")
            ' The values are set before the handlers are added, so building the rows saves nothing.
            Dim Tt2 As New TextBox
            Tt2.Name = "JD2_" & id
            ' The row number is shown read-only, and the same number is written to q2 just below.
            ' After a deletion the remaining eggs are therefore numbered 1, 2, 3 with no gaps.
            ' GengXinLie opens its own connection, so that update runs while rs is still reading
            ' on bm.
            Tt2.Text = Num
            Tt2.Enabled = False
            Tt2.Width = 40
            ' Adding X moves a header label's Left from Panel10 into Panel11's coordinates. For
            ' example, Panel10.Left 12 and Panel11.Left 10 give X = 2, and a label at 50 puts its
            ' column at 52.
            Tt2.Location = New Point(Label26.Left + X, 30 * Num)
            ' Like JiangXiangSX, the stored order becomes the row's place.
            GengXinLie("jindan", "q2", Num, id)
            Me.Panel11.Controls.Add(Tt2)

            Dim Tt1 As New TextBox
            Tt1.Name = "JD1_" & id
            Tt1.Text = rs.Item("Q1").ToString()
            Tt1.Width = 120
            Tt1.Location = New Point(Label27.Left + X, 30 * Num)
            AddHandler Tt1.TextChanged, AddressOf JD_TextChanged
            Me.Panel11.Controls.Add(Tt1)

            For i As Integer = 3 To 4
                Dim BX As New Panel
                BX.Name = "JD" & i & "_" & id
                SheTuPian(BX, rs.Item("Q" & i))
                BX.BackColor = Color.Transparent
                BX.BackgroundImageLayout = ImageLayout.Stretch
                BX.Width = 25
                BX.Height = 25
                BX.BorderStyle = BorderStyle.Fixed3D
                ' i = 3 lines up under Label23 and i = 4 under Label19. The name JD3_ or JD4_
                ' tells JDTu_click whether to save into q3 or q4.
                BX.Location = New Point(If(i = 3, Label23, Label19).Left + X, 30 * Num)
                AddHandler BX.Click, AddressOf JDTu_click
                Me.Panel11.Controls.Add(BX)
            Next

            For i As Integer = 5 To 8
                Dim Tt As New TextBox
                Tt.Name = "JD" & i & "_" & id
                Tt.Text = rs.Item("Q" & i).ToString()
                Tt.Width = 40
                ' The array picks each column's header by index i - 5: i = 5 takes Label8, 6 takes
                ' Label5, 7 takes Label1 and 8 takes Label115.
                Tt.Location = New Point({Label8, Label5, Label1, Label115}(i - 5).Left + X, 30 * Num)
                AddHandler Tt.TextChanged, AddressOf JD_TextChanged
                Me.Panel11.Controls.Add(Tt)
            Next

            Dim Bx9 As New Button
            Bx9.Name = "JD9_" & id
            Bx9.Text = "声"
            Bx9.Width = 25
            Bx9.Height = 25
            ' The button text never shows the stored Q9 sound path; the path appears only as this
            ' tooltip, which JDSheng_click replaces after a new choice.
            ToolTip1.SetToolTip(Bx9, rs.Item("Q9").ToString())
            Bx9.Location = New Point(Label116.Left + X, 30 * Num)
            AddHandler Bx9.Click, AddressOf JDSheng_click
            Me.Panel11.Controls.Add(Bx9)

            Dim Cb As New CheckBox
            Cb.Name = "JD10_" & id
            ' Q10 is stored inverted: "0" shows as checked. Any other value shows as unchecked,
            ' and so does NULL, whose ToString is "".
            Cb.Checked = (rs.Item("Q10").ToString() = "0")
            Cb.AutoSize = True
            ' The check box sits 10 pixels right of its header and 5 pixels lower than the other
            ' controls in the row.
            Cb.Location = New Point(Label117.Left + X + 10, 30 * Num + 5)
            AddHandler Cb.CheckedChanged, AddressOf JD10_CheckedChanged
            Me.Panel11.Controls.Add(Cb)

            Dim Bx2 As New Button
            Bx2.Name = "JDDel_" & id
            Bx2.Text = "删"
            Bx2.Width = 25
            Bx2.Height = 25
            Bx2.Location = New Point(Label118.Left + X, 30 * Num)
            AddHandler Bx2.Click, AddressOf JDDel_click
            Me.Panel11.Controls.Add(Bx2)
        End While
        ' The reader is closed before its connection, and only after every row has been built.
        rs.Close()
        bm.Close()
        bm = Nothing
    End Sub

    '金蛋名（JD1）保存原文；图宽、图高、上距、左距（JD5～JD8）如 JX4 取非负整数
    Private Sub JD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Edits made while isFirstPostBack is False are not saved. shuru and Form2_Load hold it
        ' False while they fill controls.
        If isFirstPostBack = True Then
            Dim str() As Object = Split(sender.name, "_")
            If str(0) = "JD1" Then
                GengXinLie("jindan", "q1", CStr(sender.text), str(1))
            Else
                Dim num As Integer
                ' Text that is not a number, is below 0 or is above Integer.MaxValue becomes 0, so
                ' "abc" and "-5" both give 0.
                If IsNumeric(sender.text) = False OrElse sender.text < 0 OrElse sender.text > Integer.MaxValue Then
                    num = 0
                Else
                    ' Assigning the text to an Integer rounds halves to even, so "12.5" gives 12
                    ' and "13.5" gives 14.
                    num = sender.text
                End If
                ' Writing the normalised number back can raise TextChanged again. That second pass
                ' sees a valid number and saves the same value.
                sender.text = num
                ' Mid from position 3 drops the "JD" prefix, so "JD6" saves into column q6.
                GengXinLie("jindan", "q" & Mid(str(0), 3), num, str(1))
            End If
        End If
    End Sub

    '选择全蛋图（JD3）或砸后图（JD4），如 JX11_click
    Private Sub JDTu_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The name is cleared first, so a cancelled dialog leaves "" and nothing is changed.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName <> "" Then
                Dim str() As Object = Split(sender.name, "_")
                ' If TuPianLuJing throws, neither the panel nor the record changes. The new
                ' picture is shown before it is saved to the record.
                Dim LuJing As String = TuPianLuJing(OpenFileDialog1.FileName)
                SheTuPian(sender, LuJing)
                GengXinLie("jindan", "q" & Mid(str(0), 3), LuJing, str(1))
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    '选择砸声，如 JX3_click
    Private Sub JDSheng_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Wav　文件(*.wav)|*.wav"
        OpenFileDialog1.ShowDialog()
        ' A cancelled dialog leaves FileName empty. XiangDuiLuJing returns "" unchanged, and the
        ' If below skips everything.
        Dim MyPath As String = XiangDuiLuJing(OpenFileDialog1.FileName)
        If MyPath <> "" Then
            ' The record is saved and the tooltip updated before the sound is played, so both stay
            ' in place even if PlayFile throws.
            GengXinLie("jindan", "q9", MyPath, Split(sender.name, "_")(1))
            ToolTip1.SetToolTip(sender, MyPath)
            PlayFile(MyPath)
        End If
    End Sub

    Private Sub JD10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If isFirstPostBack = True Then
            ' Checked is saved as "0" and unchecked as "1", the inverted form that ShowEgg reads
            ' back.
            GengXinLie("jindan", "q10", If(sender.Checked, "0", "1"), Split(sender.name, "_")(1))
        End If
    End Sub

    Private Sub JDDel_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim result As MsgBoxResult = MsgBox("是否确定要删除该金蛋？", MsgBoxStyle.YesNo, "全能抽奖提示您")
        If result = MsgBoxResult.Yes Then
            Dim conn As New OleDbConnection
            conn.ConnectionString = DB_CnStr()
            conn.Open()
            Dim cmd As New OleDbCommand("delete * from jindan where [q0]=?", conn)
            ' The Q0 comes from the button name, so JDDel_7 deletes record 7.
            cmd.Parameters.AddWithValue("?", CInt(Split(sender.name, "_")(1)))
            cmd.ExecuteNonQuery()
            conn.Close()
            conn = Nothing
            ' Clearing first matters because ShowEgg only adds controls; without it the old rows
            ' would stay under the rebuilt ones. The rebuild also renumbers q2 for the eggs that
            ' remain.
            Panel11.Controls.Clear()
            ShowEgg()
        End If
    End Sub

    '增加新金蛋
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim cmd As New OleDbCommand("insert into jindan ([q1],[q3],[q4],[q5],[q6],[q7],[q8],[q9],[q10]) values (?,?,?,?,?,?,?,?,?)", conn)
        ' Values pair with the ? marks by position. q1 gets 新金蛋, q3 and q4 get empty picture
        ' paths, q5 to q8 get 0, q9 gets an empty sound path, and q10 gets "1", so the new egg
        ' starts unchecked. q2 is left out here; ShowEgg fills it with the row number.
        For Each v As Object In New Object() {"新金蛋", "", "", 0, 0, 0, 0, "", "1"}
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
        Panel11.Controls.Clear()
        ShowEgg()
    End Sub
#End Region

#Region "奖项增加与批量导入"
    '增加新奖项
    Private Sub JXAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JXAdd.Click
        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim cmd As New OleDbCommand("insert into jiangxiang ([q1],[q3],[q4],[q5],[q6],[q7],[q8],[q11]) values (?,?,?,?,?,?,?,?)", conn)
        ' OleDb placeholders are positional, so the values must stay in the same order as the
        ' columns. q1 gets 新奖项, q3, q6, q7 and q11 get empty text, and q4, q5 and q8 get 0.
        For Each v As Object In New Object() {"新奖项", "", 0, 0, "", "", 0, ""}
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
        ' Panel1 is cleared before ShowJX runs, just as Panel11 is cleared before ShowEgg.
        Panel1.Controls.Clear()
        ShowJX()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Form2_Load centres Panel6, and a click on Panel9 hides it again.
        Panel6.Visible = True
    End Sub

    Private Sub Panel9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel9.Click
        Panel6.Visible = False
    End Sub

    '导入图片：文件夹里每个图片一个奖项，奖项名为文件名
    Private Sub B3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B3.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            HM9.Text = FolderBrowserDialog1.SelectedPath
            Dim WenJian As New List(Of String)
            ' Directory.GetFiles lists only the folder's own files, not those in subfolders. The
            ' extension is compared in lower case, so "Photo.JPG" is taken too.
            For Each f As String In Directory.GetFiles(HM9.Text)
                If Array.IndexOf(New String() {".bmp", ".gif", ".jpeg", ".jpg", ".png"}, LCase(Path.GetExtension(f))) >= 0 Then
                    WenJian.Add(f)
                End If
            Next
            ' Sorting adds the prizes in file-name order by the default string comparison, which
            ' goes character by character, so "a10.png" comes before "a2.png".
            WenJian.Sort()
            ' True tells DaoRu that each item is an image file path.
            DaoRu(WenJian, True)
        End If
    End Sub

    '导入 txt：每个非空行一个奖项
    Private Sub B2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B2.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "txt 文件(*.txt)|*.txt"
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            HM7.Text = OpenFileDialog1.FileName
            Dim HangS As New List(Of String)
            ' Encoding.Default reads a Notepad ANSI file in the system code page; a file with a BOM is read by its BOM.
            For Each h As String In File.ReadAllLines(HM7.Text, System.Text.Encoding.Default)
                ' Each line is trimmed before it is kept, so "  一等奖 " is stored as "一等奖", and
                ' blank or space-only lines are dropped.
                If Trim(h) <> "" Then HangS.Add(Trim(h))
            Next
            ' False tells DaoRu that each item is a prize name.
            DaoRu(HangS, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds one prize per item, copying every other column from the template prize in ComboBox3. With TuPian the
    ''' items are image files: the name is the file name and the picture is brought into images/. Otherwise the
    ''' items are the names and the template's picture is kept. A file that is no picture gives a message and is left out.
    ''' </summary>
    Sub DaoRu(ByVal XiangS As List(Of String), ByVal TuPian As Boolean)
        Panel7.Visible = True
        ' With an empty list the maximum is 0 and the loop adds nothing, but ShowJX still rebuilds
        ' Panel1 at the end.
        ProgressBar1.Maximum = XiangS.Count
        ProgressBar1.Value = 0
        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        ' One connection serves the whole import, and each item gets its own command on it.
        conn.Open()
        For Each x As String In XiangS
            Dim cmd As New OleDbCommand
            cmd.Connection = conn
            If TuPian Then
                ' INSERT ... SELECT copies q3 to q8 from the template row and takes q1 and q11
                ' from the parameters. If no row has that q0, the statement inserts nothing and
                ' raises no error.
                cmd.CommandText = "insert into jiangxiang ([q1],[q3],[q4],[q5],[q6],[q7],[q8],[q11]) select ?,[q3],[q4],[q5],[q6],[q7],[q8],? from jiangxiang where [q0]=?"
                cmd.Parameters.AddWithValue("?", Path.GetFileNameWithoutExtension(x))
                Try
                    cmd.Parameters.AddWithValue("?", TuPianLuJing(x))
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
                    ' Continue For skips the file before ExecuteNonQuery, so the progress bar does
                    ' not advance for it.
                    Continue For
                End Try
            Else
                cmd.CommandText = "insert into jiangxiang ([q1],[q3],[q4],[q5],[q6],[q7],[q8],[q11]) select ?,[q3],[q4],[q5],[q6],[q7],[q8],[q11] from jiangxiang where [q0]=?"
                cmd.Parameters.AddWithValue("?", x)
            End If
            ' The template's Q0 is the last parameter in both branches, matching the final ? of
            ' either statement. The order of the AddWithValue calls is what binds the values, not
            ' their names.
            cmd.Parameters.AddWithValue("?", ComboBox3.SelectedValue)
            cmd.ExecuteNonQuery()
            ProgressBar1.Value = ProgressBar1.Value + 1
            ' Refresh repaints the panel at once, because the loop holds the UI thread and no
            ' paint messages are handled until it ends.
            Panel7.Refresh()
        Next
        conn.Close()
        conn = Nothing
        Panel7.Visible = False
        Panel1.Controls.Clear()
        ShowJX()
    End Sub
#End Region

#Region "输入框设置"
    '显示互动设置的五个输入框 SR1～SR5（shuru 表第 1～5 行）
    Sub shuru()
        ' The SR handlers save only while isFirstPostBack is True, so filling them saves nothing.
        isFirstPostBack = False
        Dim bm As New OleDbConnection()
        bm.ConnectionString = DB_CnStr()
        bm.Open()
        Dim comm As New OleDbCommand("select * from shuru order by Q0 asc", bm)
        Dim rs As OleDbDataReader = comm.ExecuteReader()
        While rs.Read()
            ' Q0 supplies the digit in the control names, so record 3 fills SR3, SR3a and the
            ' rest. Controls(name) searches only TabPage2's direct children. A record with no
            ' matching control makes the lookup return Nothing, and the next line then throws.
            Dim SR As String = "SR" & rs.Item("Q0")
            CType(TabPage2.Controls(SR), CheckBox).Checked = (rs.Item("Q1").ToString() = "0")
            For Each L As String In New String() {"a", "b", "c", "f", "g", "h", "i", "j"}
                ' Column names are built from the letter, so SR2g is filled from Qg. NULL gives ""
                ' through DBNull.ToString.
                TabPage2.Controls(SR & L).Text = rs.Item("Q" & L).ToString()
            Next
            ' Columns Qd and Qe are not copied as text; their raw values, NULL included, go to
            ' SheZiTi.
            SheZiTi(TabPage2.Controls(SR & "d"), rs.Item("QD"))
            SheZiTi(TabPage2.Controls(SR & "e"), rs.Item("QE"))
        End While
        rs.Close()
        bm.Close()
        bm = Nothing
        ' If anything above throws, this line is never reached and isFirstPostBack stays False, so
        ' the SR handlers do not save.
        isFirstPostBack = True
    End Sub

    Private Sub SR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SR1.CheckedChanged, SR2.CheckedChanged, SR3.CheckedChanged, SR4.CheckedChanged, SR5.CheckedChanged
        If isFirstPostBack Then
            ' Mid(sender.Name, 3, 1) takes the third character, so SR4 saves into record 4. Only
            ' one-digit record numbers fit this scheme.
            GengXinLie("shuru", "q1", If(sender.Checked, "0", "1"), Mid(sender.Name, 3, 1))
        End If
    End Sub

    ' SRna and SRnb are saved as typed; SRnf ... SRnj are normalised to whole numbers as T4_TextChanged does.
    Private Sub SR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        SR1a.TextChanged, SR1b.TextChanged, SR1f.TextChanged, SR1g.TextChanged, SR1h.TextChanged, SR1i.TextChanged, SR1j.TextChanged, _
        SR2a.TextChanged, SR2b.TextChanged, SR2f.TextChanged, SR2g.TextChanged, SR2h.TextChanged, SR2i.TextChanged, SR2j.TextChanged, _
        SR3a.TextChanged, SR3b.TextChanged, SR3f.TextChanged, SR3g.TextChanged, SR3h.TextChanged, SR3i.TextChanged, SR3j.TextChanged, _
        SR4a.TextChanged, SR4b.TextChanged, SR4f.TextChanged, SR4g.TextChanged, SR4h.TextChanged, SR4i.TextChanged, SR4j.TextChanged, _
        SR5a.TextChanged, SR5b.TextChanged, SR5f.TextChanged, SR5g.TextChanged, SR5h.TextChanged, SR5i.TextChanged, SR5j.TextChanged
        If isFirstPostBack Then
            ' The fourth character is the column letter and the third is the record, so SR2g gives
            ' column qg of record 2.
            Dim Lie As String = Mid(sender.Name, 4, 1)
            Dim STR3 As String = sender.Text
            If Lie <> "a" And Lie <> "b" Then
                ' Unlike JD_TextChanged, negative numbers are kept here and invalid text becomes
                ' "" rather than 0. For example, "-3" stays -3 and "x" becomes empty.
                If Not IsNumeric(STR3) OrElse Math.Abs(CDbl(STR3)) > Integer.MaxValue Then
                    STR3 = ""
                Else
                    ' CInt rounds halves to even: "6.5" gives 6 and "7.5" gives 8.
                    STR3 = CInt(STR3)
                End If
                ' Writing the text back can raise TextChanged once more, and that pass saves the
                ' same normalised text.
                sender.Text = STR3
            End If
            ' Columns a and b reach this line unchanged, holding whatever was typed.
            GengXinLie("shuru", "q" & Lie, STR3, Mid(sender.Name, 3, 1))
        End If
    End Sub

    Private Sub SRc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SR1c.SelectedIndexChanged, SR2c.SelectedIndexChanged, SR3c.SelectedIndexChanged, SR4c.SelectedIndexChanged, SR5c.SelectedIndexChanged
        If isFirstPostBack Then
            ' The displayed text is saved, not the selected index.
            GengXinLie("shuru", "qc", sender.Text, Mid(sender.Name, 3, 1))
        End If
    End Sub
#End Region

#Region "公用"
    '保存一列：表 Biao 中 Q0 = id 的记录的列 Lie
    Sub GengXinLie(ByVal Biao As String, ByVal Lie As String, ByVal Zhi As Object, ByVal id As Object)
        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        ' Only the value and the id are passed as parameters; the table and column names become
        ' part of the statement text. The two ? marks are bound in the order the values are added
        ' below.
        Dim cmd As New OleDbCommand("update " & Biao & " set [" & Lie & "]=? where [q0]=?", conn)
        cmd.Parameters.AddWithValue("?", Zhi)
        ' CInt accepts the id as a string or a number, so "12" and 12 both select q0 = 12.
        ' Non-numeric text throws before the update runs. When no row matches, nothing changes and
        ' no error is raised.
        cmd.Parameters.AddWithValue("?", CInt(id))
        cmd.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub

    ' A file inside the program folder becomes its path relative to it, as Button1_Click does; others stay as they are.
    Function XiangDuiLuJing(ByVal MyPath As String) As String
        Dim MyStartPath As String = Application.StartupPath
        ' The separator is part of the test, so a file in a sibling folder such as C:\App2 is not
        ' taken as being inside C:\App.
        If Strings.Left(MyPath, Len(MyStartPath) + 1) = MyStartPath & Path.DirectorySeparatorChar Then
            ' Replace removes the start path and Right drops the leading separator. For example,
            ' C:\App\images\a.png becomes \images\a.png and then images\a.png.
            MyPath = Strings.Right(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary), Len(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary)) - 1)
        End If
        ' A path outside the folder, or an empty string, comes back unchanged.
        Return MyPath
    End Function

    ' The stored path of a chosen picture as JX11_click makes it: relative inside the program folder, otherwise
    ' shrunk by GetMinPic and saved into images/ under its own name.
    Function TuPianLuJing(ByVal WenJian As String) As String
        Dim LuJing As String = XiangDuiLuJing(WenJian)
        ' An unchanged path means the file lies outside the program folder, so it is copied in. A
        ' file already inside keeps its relative path and is not copied.
        If LuJing = WenJian Then
            Dim YSrc As Image = Image.FromFile(WenJian)
            Pzz = GetMinPic(YSrc)
            ' The copy keeps only the file name, so two pictures with the same name from different
            ' folders both end up with the stored path images/ plus that name.
            Pzz.Save(Application.StartupPath & "/images/" & Path.GetFileName(WenJian))
            Pzz.Dispose()
            Pzz = Nothing
            ' The source is disposed after the save, which releases the lock Image.FromFile holds
            ' on the chosen file.
            YSrc.Dispose()
            ' The returned path is relative and joined with "/", for example images/a.png,
            ' whatever folder the picture came from.
            LuJing = "images/" & Path.GetFileName(WenJian)
        End If
        Return LuJing
    End Function

    ' Shows a stored picture as the control's background, as ShowJX does; a missing picture leaves it blank.
    Sub SheTuPian(ByVal Kj As Control, ByVal LuJing As Object)
        Try
            Dim YSrc As Image = Image.FromFile(Application.StartupPath & "/" & LuJing)
            ' The Bitmap copy lets the file be released at once. On any failure the background is
            ' not touched, so a control that already had a picture keeps it.
            Kj.BackgroundImage = New Bitmap(YSrc)
            YSrc.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ' Plays a WAV through SoundPlayer. A relative path is taken under the program folder. Load runs first, so a
    ' missing or bad file throws here, to the caller.
    Sub PlayFile(ByVal LuJing As String)
        ' For example, sounds/za.wav becomes the program folder plus /sounds/za.wav, while a
        ' rooted path such as D:\a.wav is used as it is.
        If Not Path.IsPathRooted(LuJing) Then LuJing = Application.StartupPath & "/" & LuJing
        ' One SoundPlayer is created on first use and reused by every later call.
        If SoundPlayer Is Nothing Then SoundPlayer = New System.Media.SoundPlayer
        SoundPlayer.SoundLocation = LuJing
        SoundPlayer.Load()
        ' Play returns without waiting for the sound to finish.
        SoundPlayer.Play()
    End Sub
#End Region

#Region "转动"
    ' Starts the turn set up by the caller: XJiaoDu counts from 0 through QuanShu whole turns on to JJiaoDu.
    Sub Zhuan()
        ' Each Timer1 tick adds this step of 10 to XJiaoDu.
        DanCiJiaoDu = 10
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        XJiaoDu = XJiaoDu + DanCiJiaoDu
        ' The turn ends at exactly QuanShu × 360 + JJiaoDu. With 3 turns and 45 the target is
        ' 1125: from 0, the 112th tick reaches 1120, and the 113th would give 1130, so it is cut
        ' to 1125 and the timer stops.
        If XJiaoDu >= QuanShu * 360 + JJiaoDu Then
            XJiaoDu = QuanShu * 360 + JJiaoDu
            Timer1.Enabled = False
        End If
    End Sub
#End Region

End Class
