' Edits prize settings on the form and saves each change to the OleDb database right away. Each
' handler opens its own connection, runs one statement and closes it. A picked image is either
' kept where it is inside the startup folder or shrunk and copied into its images subfolder, and
' its relative path is saved. Prize-row controls carry their row key after an underscore in their
' names. Angle edits also reset the shared rotation fields and call Zhuan.
Imports System.io
Imports System.IO.File
Imports System.Data.OleDb

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Private Function GetMinPic(ByVal MaxPic As Image) As Image

        ' If neither side is larger than Int_SmallSize, the input is returned unchanged. Otherwise
        ' the longer side is set to Int_SmallSize and the other side is scaled by the same factor.
        ' A square image takes the Else branch, so both sides become Int_SmallSize.
        If MaxPic.Height > Int_SmallSize Or MaxPic.Width > Int_SmallSize Then

            Dim SmallPic As Bitmap
            Dim Width As Integer
            Dim Height As Integer
            If MaxPic.Height > MaxPic.Width Then
                ' The short side is scaled by the same factor that brings the long side to
                ' Int_SmallSize. For a 2560x5120 image, Width is 2560/(5120/2560) = 1280.
                ' The Double result is rounded into the Integer.
                Width = MaxPic.Width / (MaxPic.Height / Int_SmallSize)
                Height = Int_SmallSize
            Else
                Width = Int_SmallSize
                Height = MaxPic.Height / (MaxPic.Width / Int_SmallSize)
            End If
            ' New Bitmap(image, size) draws a resized copy and leaves the source untouched, so the
            ' caller must dispose both.
            SmallPic = New Bitmap(MaxPic, New Size(Width, Height))
            Return SmallPic
        Else
            ' Here the result is the very object passed in, so disposing the result also disposes
            ' the source.
            Return MaxPic
        End If

    End Function

    ''' <summary>
    ''' This is the same shrink as GetMinPic, but against Int_SmallSize1 (500).
    ''' A 1000x750 image gets Height 750/(1000/500) = 375.
    ''' </summary>
    Private Function GetMinPic1(ByVal MaxPic As Image) As Image

        If MaxPic.Height > Int_SmallSize1 Or MaxPic.Width > Int_SmallSize1 Then

            Dim SmallPic As Bitmap
            Dim Width As Integer
            Dim Height As Integer
            ' Square images fall to the Else branch, so both sides become Int_SmallSize1.
            If MaxPic.Height > MaxPic.Width Then
                Width = MaxPic.Width / (MaxPic.Height / Int_SmallSize1)
                Height = Int_SmallSize1
            Else
                Width = Int_SmallSize1
                Height = MaxPic.Height / (MaxPic.Width / Int_SmallSize1)
            End If
            SmallPic = New Bitmap(MaxPic, New Size(Width, Height))
            Return SmallPic
        Else
            Return MaxPic
        End If

    End Function

    ''' <summary>
    ''' Sets the image for qnbase row 1, column q1. The stored path is always relative to the
    ''' startup folder, and the button shows a preview of the image.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim MyStartPath As String = Application.StartupPath
            Dim MyPath As String = OpenFileDialog1.FileName
            If MyPath <> "" Then
                ' A file already under the startup folder is stored as a relative path. With
                ' startup C:\App and pick C:\App\images\a.png, Replace leaves \images\a.png, and
                ' Right drops the first character to give images\a.png. Replace removes every
                ' occurrence of the startup path, not only the leading one.
                If Strings.Left(MyPath, Len(MyStartPath) + 1) = MyStartPath & System.IO.Path.DirectorySeparatorChar Then
                    MyPath = Strings.Right(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary), Len(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary)) - 1)
                Else
                    Dim MyPathSave As String
                    MyPathSave = Application.StartupPath & "/images/"
                    ' A file from outside is loaded and shrunk by GetMinPic. It is then saved
                    ' under images with its own file name, and that relative path is what gets
                    ' recorded.
                    Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic(YuanTu)
                    Pzz.Save(MyPathSave & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    MyPath = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
                EditTextSub(MyPath, "q1", 1)
                Try
                    Dim img As Image
                    Dim bmp As Bitmap
                    ' The preview is reloaded from the stored relative path and scaled to the
                    ' button size less 2 pixels each way. Disposing img releases the file that
                    ' Image.FromFile holds open. Preview errors are ignored, so the database
                    ' update still stands.
                    img = Image.FromFile(Application.StartupPath & "/" & MyPath)
                    bmp = New Bitmap(img, Button1.Width - 2, Button1.Height - 2)
                    img.Dispose()
                    Button1.Image = bmp
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            ' The message asks the user to close the draw screen and try again, then adds LianXi.
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub


    ''' <summary>
    ''' Writes NameStr into column IdStr of the qnbase row whose q0 equals IdInt, and Nothing is
    ''' stored as an empty string. The column name is built into the SQL text, while the value goes
    ''' in as the positional parameter. If Open fails, the error escapes before the Try, but once
    ''' the connection is open, Finally closes it even when the update throws.
    ''' </summary>
    Public Sub EditTextSub(ByVal NameStr As String, ByVal IdStr As String, ByVal IdInt As Integer)
        Dim cnData As New OleDbConnection
        cnData.ConnectionString = DB_CnStr()
        cnData.Open()
        Dim dcUpdate As OleDbCommand
        Dim StrUpdate As String
        StrUpdate = "update qnbase set [" & IdStr & "]=? where [q0]=" & IdInt & ""
        dcUpdate = New OleDbCommand(StrUpdate, cnData)
        dcUpdate.Parameters.AddWithValue("?", If(NameStr, ""))
        Try
            dcUpdate.ExecuteNonQuery()
        Finally
            cnData.Close()
            cnData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The text after the underscore in the control's name is the jiangxiang key. For example, a
    ''' control named JX1_3 writes its text to q1 of row 3. This runs on every text change, so each
    ''' keystroke is saved.
    ''' </summary>
    Private Sub JX1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyArray() As Object = Split(sender.name, "_")
        Dim cnData As New OleDbConnection
        cnData.ConnectionString = DB_CnStr()
        cnData.Open()
        Dim dcUpdate As OleDbCommand
        Dim StrUpdate As String
        StrUpdate = "update jiangxiang set [q1]=? where [q0]=" & MyArray(1) & ""
        dcUpdate = New OleDbCommand(StrUpdate, cnData)
        dcUpdate.Parameters.AddWithValue("?", CStr(sender.text & ""))
        dcUpdate.ExecuteNonQuery()
        cnData.Close()
        cnData = Nothing
    End Sub

    ''' <summary>
    ''' Pressing F10 in a prize field shows Panel3.
    ''' </summary>
    Private Sub JX1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F10 Then
            Panel3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Shows Q7 of the prize selected in ComboBox1 in ComboBox2. A null Q7 or no matching row
    ''' leaves it blank.
    ''' </summary>
    Public Sub KuaiJieJianShow()
        Dim cnData As New OleDbConnection
        cnData.ConnectionString = DB_CnStr()
        cnData.Open()
        Dim dcRead As OleDbCommand
        Dim drResult As OleDbDataReader
        dcRead = New OleDbCommand("select * from jiangxiang where Q0=" & ComboBox1.SelectedValue & "", cnData)
        drResult = dcRead.ExecuteReader
        If drResult.Read Then
            If IsDBNull(drResult("Q7")) Then
                ComboBox2.Text = ""
            Else
                ComboBox2.Text = drResult("Q7")
            End If
        Else
            ComboBox2.Text = ""
        End If
        drResult.Close()
        cnData.Close()
        cnData = Nothing

    End Sub

    ''' <summary>
    ''' Binds ComboBox1 to every prize's Q1 text and Q0 key in Q0 order, with a blank entry of key 0
    ''' at the top. KuaiJieJianBoolean is set only after binding, and then the selection's Q7 is
    ''' shown.
    ''' </summary>
    Public Sub KuaiJieJian()
        Dim cnData As New OleDbConnection
        Dim Dmycom As OleDbDataAdapter
        Dim Dmyrow As DataRow
        Dim MyData As DataSet = New DataSet
        cnData.ConnectionString = DB_CnStr()
        cnData.Open()
        Dim CmmSend As New OleDbCommand
        CmmSend.Connection = cnData
        CmmSend.CommandText = "select Q0,Q1 from jiangxiang order by Q0 asc"
        Dmycom = New OleDbDataAdapter(CmmSend)
        Dmycom.Fill(MyData, "shuju")
        Dim MyDataTable As DataTable
        MyDataTable = MyData.Tables(0)
        Dmyrow = MyDataTable.NewRow
        Dmyrow.Item("Q0") = "0"
        Dmyrow.Item("Q1") = ""
        MyDataTable.Rows.InsertAt(Dmyrow, 0)
        Me.ComboBox1.DataSource = MyDataTable
        Me.ComboBox1.DisplayMember = "Q1"
        Me.ComboBox1.ValueMember = "Q0"
        cnData.Close()
        cnData = Nothing
        KuaiJieJianBoolean = True
        KuaiJieJianShow()
    End Sub


    Private Sub JX2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing happens unless isFirstPostBack is True. Null, non-numeric, negative or
        ' 360-and-above text is saved as 0 and the box is reset to 0. For example, 400 gives 0 and
        ' 90 gives 90. Resetting the text raises this handler again with "0", which passes the
        ' checks.
        If isFirstPostBack = True Then
            Dim MyArray() As Object = Split(sender.name, "_")
            Dim cnData As New OleDbConnection
            cnData.ConnectionString = DB_CnStr()
            cnData.Open()
            Dim JxU2 As Integer
            If IsDBNull(sender.text) Then
                JxU2 = 0
                sender.text = 0
            ElseIf IsNumeric(sender.text) = False Then
                JxU2 = 0
                sender.text = 0
            ElseIf sender.text < 0 Or sender.text >= 360 Then
                JxU2 = 0
                sender.text = 0
            Else
                JxU2 = sender.text
            End If
            Dim dcUpdate As OleDbCommand
            Dim StrUpdate As String
            ' q2 is written as a quoted string literal and not as a parameter.
            StrUpdate = "update jiangxiang set [q2]='" & JxU2 & "' where [q0]=" & MyArray(1) & ""
            dcUpdate = New OleDbCommand(StrUpdate, cnData)
            dcUpdate.ExecuteNonQuery()
            cnData.Close()
            cnData = Nothing
            ' The same rotation reset as in JX2_GotFocus: JiangJD and JJiaoDu take the angle,
            ' XJiaoDu and QuanShu go to 0, Zhuan runs, and QiDongZhuangTai is set to 1.
            JiangJD = JxU2
            JJiaoDu = JiangJD
            XJiaoDu = 0
            QuanShu = 0
            Zhuan()
            QiDongZhuangTai = 1
        End If
    End Sub

    ''' <summary>
    ''' Applies the box's angle to the rotation state on focus, without validating or saving it.
    ''' Empty or null text counts as 0.
    ''' </summary>
    Private Sub JX2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim JxU2 As Integer
        If IsDBNull(sender.text) Then
            JxU2 = 0
        ElseIf sender.text = "" Then
            JxU2 = 0
        Else
            JxU2 = sender.text
        End If
        JiangJD = JxU2
        JJiaoDu = JiangJD
        XJiaoDu = 0
        QuanShu = 0
        Zhuan()
        QiDongZhuangTai = 1
    End Sub


    ''' <summary>
    ''' Picks a WAV file for the prize row named after the underscore and stores it in q3, then
    ''' plays it. A path under the startup folder is shortened as in Button1_Click, and any other
    ''' path is stored in full, not copied. Cancelling leaves the path empty, so nothing is written.
    ''' </summary>
    Private Sub JX3_click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Wav　文件(*.wav)|*.wav"
        OpenFileDialog1.ShowDialog()
        Dim MyArray() As Object = Split(sender.name, "_")
        Dim MyStartPath As String
        MyStartPath = Application.StartupPath
        Dim MyPath As String
        MyPath = OpenFileDialog1.FileName
        If Strings.Left(MyPath, Len(MyStartPath) + 1) = MyStartPath & System.IO.Path.DirectorySeparatorChar Then
            MyPath = Strings.Right(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary), Len(Strings.Replace(MyPath, MyStartPath, "", 1, -1, CompareMethod.Binary)) - 1)
        End If
        If MyPath <> "" Then
            Dim cnData As New OleDbConnection
            cnData.ConnectionString = DB_CnStr()
            cnData.Open()
            Dim dcUpdate As OleDbCommand
            Dim StrUpdate As String
            StrUpdate = "update jiangxiang set [q3]=? where [q0]=" & MyArray(1) & ""
            dcUpdate = New OleDbCommand(StrUpdate, cnData)
            dcUpdate.Parameters.AddWithValue("?", MyPath)
            dcUpdate.ExecuteNonQuery()
            cnData.Close()
            cnData = Nothing
            PlayFile(MyPath)
        End If
    End Sub

End Class
