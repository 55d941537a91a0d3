' Writes the settings edited on this form straight to the database. Each change goes to one column
' of the qnbase row whose q0 is 1, or to the jiangxiang table. Number boxes are reduced to a whole
' number or an empty string, check boxes are stored as "0" or "1", and combo and path boxes are
' stored as typed. Most change handlers first check isFirstPostBack and do nothing while it is
' False. File buttons pick an image or WAV file and copy it under the program folder when it lies
' outside it. They then store the folder-relative path, either through EditTextSub or by setting a
' text box whose own handler saves it. Each database write opens its own OleDb connection from
' DB_CnStr, runs one command and closes it, so no connection is shared.
Imports System.Data.OleDb
Imports System.IO
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "控件事件"

    ''' <summary>
    ''' Stores the box's text as a whole number in q101 as soon as it changes. For example, typing
    ''' "007" stores '7' and puts "7" back in the box.
    ''' </summary>
    Private Sub T101_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T101.TextChanged
        ' While isFirstPostBack is False the handler returns before opening a connection, so text
        ' changes made in that state are not saved.
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T101.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            ' Empty or non-numeric text, such as "abc", and a number outside the Integer range are
            ' saved as an empty string rather than rejected.
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                ' CInt rounds to the nearest integer, with halves going to the even one. "12.6" is
                ' stored as 13, "2.5" as 2 and "3.5" as 4.
                TS = CInt(TS)
            End If
        End If
        ' Writing the normalised value back keeps the box showing exactly what is stored. If this
        ' changes the text, TextChanged runs again on the new value, and that nested pass saves
        ' the same value before this pass does.
        T101.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        ' The value goes in between quotes, so q101 receives it as text, and an empty box stores
        ' an empty string rather than NULL.
        strSQLA = "update qnbase set [q101]='" & T101.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same normalisation as the q101 handler, stored in q102.
    ''' </summary>
    Private Sub T102_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T102.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T102.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T102.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q102]='" & T102.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    Private Sub T98_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T98.SelectedIndexChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q98]=? where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q98", T98.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same as the q98 handler, for q103.
    ''' </summary>
    Private Sub T103_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T103.SelectedIndexChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q103]=? where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q103", T103.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Runs KuaiJieJianShow on each selection change while KuaiJieJianBoolean is True. It has no
    ''' isFirstPostBack check, so it does not depend on that flag.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If KuaiJieJianBoolean = True Then KuaiJieJianShow()
    End Sub
    ''' <summary>
    ''' Hides Panel3 without saving anything and returns focus to the form, the same as Button9.
    ''' </summary>
    Private Sub Panel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel5.Click
        Panel3.Visible = False
        Me.Focus()
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Panel3.Visible = False
        Me.Focus()
    End Sub
    ''' <summary>
    ''' Saves the ComboBox2 text as q7 of a jiangxiang row, then hides Panel3. Unlike Panel5 and
    ''' Button9, this is the path that keeps the edit.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        ' The row key is ComboBox1.SelectedValue, so it must match a q0 in jiangxiang, or no row
        ' changes.
        strSQLA = "update jiangxiang set [q7]=? where [q0]=" & ComboBox1.SelectedValue & ""
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q7", ComboBox2.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
        Panel3.Visible = False
    End Sub
    ''' <summary>
    ''' Stores the inverse of the check box: checked saves "0" and unchecked saves "1". T105, T106,
    ''' T121, T127 and T128 follow the same rule, and T107a is the exception.
    ''' </summary>
    Private Sub T104_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T104.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T104.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q104]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Inverted flag as with T104, stored in q105.
    ''' </summary>
    Private Sub T105_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T105.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T105.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q105]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    Private Sub T106_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T106.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T106.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q106]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Unlike the other check boxes here, T107a stores "1" when checked and "0" when unchecked, in
    ''' q107.
    ''' </summary>
    Private Sub T107a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T107a.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T107a.Checked = True Then
            T = "1"
        Else
            T = "0"
        End If
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q107]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Inverted flag as with T104, stored in q121.
    ''' </summary>
    Private Sub T121_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T121.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T121.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q121]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Lets the user pick an image and makes sure a copy sits in the program's images folder. It
    ''' then saves the relative path to q122 and shows a thumbnail on the button itself.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Try
            ' FileName is cleared first so that a cancelled dialog leaves it empty, which the
            ' check below treats as cancel. The dialog's own result is not read.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName = "" Then Exit Sub
            Dim T As String
            Dim h As String
            ' Keeps the file in place only when it already sits in the images folder under
            ' StartupPath. For StartupPath C:\App and file C:\App\images\a.png, removing
            ' StartupPath leaves \images\a.png, characters 2 to 7 are "images", and T becomes
            ' images\a.png. A file in C:\App\pics is copied instead, unlike the Button17 rule,
            ' which keeps any file under StartupPath.
            If Mid(Replace(OpenFileDialog1.FileName, Application.StartupPath, ""), 2, 6) = "images" Then
                T = Microsoft.VisualBasic.Right(Replace(OpenFileDialog1.FileName, Application.StartupPath, ""), Len(Replace(OpenFileDialog1.FileName, Application.StartupPath, "")) - 1)
            Else
                ' Otherwise the picture passes through GetMinPic1 and is saved under its own file
                ' name in the images folder. Two sources with the same file name therefore map to
                ' the same saved path.
                h = Application.StartupPath + "/images/"
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                Dim Pzz As Image = GetMinPic1(YuanTu)
                Pzz.Save(h + Path.GetFileName(OpenFileDialog1.FileName))
                ' Both images are disposed once saved, because Image.FromFile keeps the source
                ' file locked until its image is disposed.
                Pzz.Dispose()
                YuanTu.Dispose()
                Pzz = Nothing
                T = "images/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            ' The stored path is relative, and it is resolved against StartupPath again when the
            ' preview is loaded below.
            EditTextSub(T, "q122", 1)
            ' A failed preview is ignored, which leaves the saved setting in place.
            Try
                Dim img As Image
                ' The preview loads the saved copy rather than the picked file and scales it to
                ' the button size less 2 pixels each way. image3 is disposed at once so the file
                ' is not kept locked, since the new Bitmap holds its own pixels.
                Dim image3 As Image = Image.FromFile(Application.StartupPath + "/" + T)
                img = New Bitmap(image3, Button12.Width - 2, Button12.Height - 2)
                image3.Dispose()
                Button12.Image = img
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' The message adds a request to close the draw window and retry, followed by LianXi.
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Same normalisation as the q101 handler, for q123.
    ''' </summary>
    Private Sub T123_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T123.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T123.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T123.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q123]='" & T123.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    Private Sub T124_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T124.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T124.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T124.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q124]='" & T124.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same normalisation as the q101 handler, for q125.
    ''' </summary>
    Private Sub T125_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T125.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T125.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T125.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q125]='" & T125.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Works like the other number boxes, except that one text value bypasses the numeric rule.
    ''' </summary>
    Private Sub T126_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T126.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T126.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            ' Only text exactly equal to "c" is kept as is. Any other text, such as "cc", must
            ' pass the numeric check or is stored as empty.
            If TS = "c" Then
                TS = "c"
            Else
                If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                    TS = ""
                Else
                    TS = CInt(TS)
                End If
            End If

        End If
        T126.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q126]='" & T126.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Picks a WAV file and copies it into the sound folder unless it already lies under the
    ''' program folder. It then saves the relative path to q108 and plays the file.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "Wav　文件(*.wav)|*.wav"
            OpenFileDialog1.ShowDialog()
            Dim T As String
            Dim mydir As String = Application.StartupPath
            Dim filename As String = OpenFileDialog1.FileName
            If filename = "" Then Exit Sub
            ' Compares the start of the full path with StartupPath plus a separator. For
            ' StartupPath C:\App, the file C:\App\sound\x.wav gives T = sound\x.wav. C:\Apps\x.wav
            ' fails the test because the separator is required.
            If Microsoft.VisualBasic.Left(filename, Len(mydir) + 1) = mydir & Path.DirectorySeparatorChar Then
                T = Microsoft.VisualBasic.Right(Replace(filename, mydir, ""), Len(Replace(filename, mydir, "")) - 1)
            Else
                ' The True argument lets File.Copy overwrite a file of the same name already in
                ' the sound folder.
                File.Copy(filename, Application.StartupPath + "/sound/" + Path.GetFileName(OpenFileDialog1.FileName), True)
                T = "sound/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            ' The path is saved before the sound plays, so an exception from PlayFile, shown by
            ' the Catch, leaves the saved setting in place.
            EditTextSub(T, "q108", 1)
            PlayFile(T)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Empties Panel1, copies q4 into q5 for every jiangxiang row, and only then calls ShowJX.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Panel1.Controls.Clear()
        TongBuShuLiang()
        ShowJX()
    End Sub
    ''' <summary>
    ''' Overwrites q5 with q4 in all rows of jiangxiang, since the UPDATE has no WHERE clause.
    ''' </summary>
    Sub TongBuShuLiang()
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update jiangxiang set [q5]=[q4]"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Inverted flag as with T104, stored in q127.
    ''' </summary>
    Private Sub T127_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T127.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T127.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q127]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Inverted flag as with T104, stored in q128.
    ''' </summary>
    Private Sub T128_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T128.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim T As String
        If T128.Checked = True Then
            T = "0"
        Else
            T = "1"
        End If

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q128]='" & T & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same normalisation as the q101 handler, for q131.
    ''' </summary>
    Private Sub T131_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T131.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T131.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T131.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q131]='" & T131.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    Private Sub T132_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T132.TextChanged
        If isFirstPostBack = False Then Exit Sub
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim TS As String = T132.Text
        If IsDBNull(TS) Then
            TS = ""
        Else
            If IsNumeric(TS) = False OrElse Math.Abs(CDbl(TS)) > Integer.MaxValue Then
                TS = ""
            Else
                TS = CInt(TS)
            End If
        End If
        T132.Text = TS
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q132]='" & T132.Text & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Has no isFirstPostBack check and stores the value on every change.
    ''' </summary>
    Private Sub T133_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T133.ValueChanged
        ' Zero or a negative value is replaced by 1. Assigning Value raises ValueChanged again, so
        ' the nested pass stores 1, and this pass then stores 1 as well.
        If T133.Value <= 0 Then T133.Value = 1

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q133]='" & T133.Value & "' where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Saves the raw text into q134 on every change, with no flag check and no normalisation.
    ''' Button17 fills this box, so the path it picks is saved through this handler.
    ''' </summary>
    Private Sub T134_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T134.TextChanged
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q134]=? where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q134", T134.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same as the q134 handler for q135, which Button18 fills.
    ''' </summary>
    Private Sub T135_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T135.TextChanged
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q135]=? where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q135", T135.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Same as the q134 handler for q136, which Button19 fills.
    ''' </summary>
    Private Sub T136_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T136.TextChanged
        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()
        Dim myCom As OleDb.OleDbCommand
        Dim strSQLA As String
        strSQLA = "update qnbase set [q136]=? where [q0]=1"
        myCom = New OleDb.OleDbCommand(strSQLA, conn)
        myCom.Parameters.AddWithValue("@q136", T136.Text)
        myCom.ExecuteNonQuery()
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Picks an image and, when it lies outside the program folder, shrinks it with GetMinPic into
    ''' the images folder. It then puts the relative path into T134, whose TextChanged handler
    ''' stores it in q134.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim T As String
            Dim mydir As String = Application.StartupPath
            Dim filename As String = OpenFileDialog1.FileName
            If filename = "" Then Exit Sub
            If Microsoft.VisualBasic.Left(filename, Len(mydir) + 1) = mydir & Path.DirectorySeparatorChar Then
                T = Microsoft.VisualBasic.Right(Replace(filename, mydir, ""), Len(Replace(filename, mydir, "")) - 1)
            Else
                ' T briefly holds the absolute images folder and is then replaced by the relative
                ' path. Pzz is not declared in this method, so the shrunk image passes through a
                ' class-level variable that is cleared after saving.
                T = Application.StartupPath + "/images/"
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                Pzz = GetMinPic(YuanTu)
                Pzz.Save(T + Path.GetFileName(OpenFileDialog1.FileName))
                Pzz.Dispose()
                YuanTu.Dispose()
                Pzz = Nothing
                T = "images/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            T134.Text = T
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Button17, except the path goes to T135 and so to q135.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim T As String
            Dim mydir As String = Application.StartupPath
            Dim filename As String = OpenFileDialog1.FileName
            If filename = "" Then Exit Sub
            If Microsoft.VisualBasic.Left(filename, Len(mydir) + 1) = mydir & Path.DirectorySeparatorChar Then
                T = Microsoft.VisualBasic.Right(Replace(filename, mydir, ""), Len(Replace(filename, mydir, "")) - 1)
            Else
                T = Application.StartupPath + "/images/"
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                Pzz = GetMinPic(YuanTu)
                Pzz.Save(T + Path.GetFileName(OpenFileDialog1.FileName))
                Pzz.Dispose()
                YuanTu.Dispose()
                Pzz = Nothing
                T = "images/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            T135.Text = T
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Like Button13, except the path goes to T136, whose handler saves it into q136, and the sound
    ''' is played from the box's text.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "Wav　文件(*.wav)|*.wav"
            OpenFileDialog1.ShowDialog()
            Dim T As String
            Dim mydir As String = Application.StartupPath
            Dim filename As String = OpenFileDialog1.FileName
            If filename = "" Then Exit Sub
            If Microsoft.VisualBasic.Left(filename, Len(mydir) + 1) = mydir & Path.DirectorySeparatorChar Then
                T = Microsoft.VisualBasic.Right(Replace(filename, mydir, ""), Len(Replace(filename, mydir, "")) - 1)
            Else
                File.Copy(filename, Application.StartupPath + "/sound/" + Path.GetFileName(OpenFileDialog1.FileName), True)
                T = "sound/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            T136.Text = T
            PlayFile(T136.Text)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Button12, for q137 and Button21's image. It uses Button17's rule for which
    ''' files stay in place and GetMinPic instead of GetMinPic1.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim T As String
            Dim mydir As String = Application.StartupPath
            Dim filename As String = OpenFileDialog1.FileName
            If filename = "" Then Exit Sub
            If Microsoft.VisualBasic.Left(filename, Len(mydir) + 1) = mydir & Path.DirectorySeparatorChar Then
                T = Microsoft.VisualBasic.Right(Replace(filename, mydir, ""), Len(Replace(filename, mydir, "")) - 1)
            Else
                T = Application.StartupPath + "/images/"
                Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                Pzz = GetMinPic(YuanTu)
                Pzz.Save(T + Path.GetFileName(OpenFileDialog1.FileName))
                Pzz.Dispose()
                YuanTu.Dispose()
                Pzz = Nothing
                T = "images/" + Path.GetFileName(OpenFileDialog1.FileName)
            End If
            EditTextSub(T, "q137", 1)
            Try
                Dim img As Image
                Dim image3 As Image = Image.FromFile(Application.StartupPath + "/" + T)
                img = New Bitmap(image3, Button21.Width - 2, Button21.Height - 2)
                image3.Dispose()
                Button21.Image = img
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub


#End Region


End Class
