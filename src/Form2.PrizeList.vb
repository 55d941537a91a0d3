' Builds the editable prize list in Panel1 and writes settings changes to the Access database.
' ShowJX reads every jiangxiang row in Q0 order and creates one row of controls per record, each
' named with a prefix plus "_" and Q0. As it goes, it renumbers Q2 through JiangXiangSX. ShowJXGL
' and JX11_click later find those controls, or the record, from that name suffix, and ZJS supplies
' the total that both display routines divide by to show each row's percentage. ShowJX clears
' isFirstPostBack and ShowJXGLbool while it builds and sets them back at the end, so the T2 to T7
' handlers skip their writes and ShowJXGL does nothing until the list exists. Every database
' routine opens its own connection from DB_CnStr and closes it when done.
Imports System.Management
Imports System.Timers
Imports System.Media

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    '图片

    '联系信息

    '奖项

#Region "奖项管理"
    '保存奖项顺序
    Public Sub JiangXiangSX(ByVal id As Integer, ByVal SXid As Integer)
        ' ShowJX calls this once per row, so q2 ends up as the 1-based display position; for
        ' example, the third row read in Q0 order gets q2 = 3.
        Dim bm As New OleDb.OleDbConnection()
        bm.ConnectionString = DB_CnStr()
        bm.Open()
        Dim sQl As OleDb.OleDbCommand

        Dim str1 As String
        ' Both integers are concatenated into the SQL text, giving for example "update jiangxiang
        ' set [q2]=3 where [q0]=12".
        str1 = "update jiangxiang set [q2]=" & SXid & " where [q0]=" & id & ""

        sQl = New OleDb.OleDbCommand(str1, bm)
        sQl.ExecuteNonQuery()
        bm.Close()
        bm = Nothing
    End Sub

    '显示奖项
    Sub ShowJX()
        ' Both flags stay False until the end of this method. While they are False, the T2 to T7
        ' handlers skip their database writes and ShowJXGL returns without touching Panel1.
        isFirstPostBack = False
        ShowJXGLbool = False
        '综合概率数量
        Dim Pzs, Num As Integer
        ' Computed once before the loop, so every row's percentage shares one denominator taken
        ' from the database, not from the boxes built here.
        Pzs = ZJS()
        Dim bm As New OleDb.OleDbConnection()
        bm.ConnectionString = DB_CnStr()
        bm.Open()
        Dim comm As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from jiangxiang order by Q0 asc", bm)
        Dim rs As OleDb.OleDbDataReader = comm.ExecuteReader()

        ' Num counts the rows read, starting at 1. It sets the row's vertical position (30 * Num
        ' pixels, so rows sit at 30, 60, 90 and so on) and the order number that is shown and
        ' saved.
        While rs.Read()
            Num = Num + 1
            Dim Tt As New TextBox
            Dim TT2 As New TextBox
            Dim Bx1 As New Button
            Dim Tt3 As New TextBox
            Dim Tt4 As New TextBox
            Dim Tt5 As New TextBox
            Dim bx2 As New Button

#Region "第一个按钮"
            ' ShowJXGL looks the controls up by these exact names, and JX11_click splits the name
            ' on "_" to recover Q0, so the prefixes and the separator must stay as they are.
            Tt.Name = "JX1_" & rs.Item("Q0")
            If IsDBNull(rs.Item("Q1")) Then
                Tt.Text = ""
            Else
                Tt.Text = rs.Item("Q1")
            End If
            Tt.Width = 120
            Tt.Location = New Point(70, 30 * Num)
            AddHandler Tt.TextChanged, AddressOf JX1_TextChanged
            AddHandler Tt.KeyUp, AddressOf JX1_KeyUp
#End Region

#Region "第二个按钮"
            TT2.Name = "JX2_" & rs.Item("Q0")
            TT2.Enabled = False
            ' Both branches show Num, so whatever Q2 held before, the box displays the new
            ' position, and the next line stores it back.
            If IsDBNull(rs.Item("Q2")) Then
                TT2.Text = Num
            Else
                TT2.Text = Num
            End If
            ' Runs while the reader is still open and uses a separate connection for each call.
            JiangXiangSX(rs.Item("Q0"), Num)
            TT2.Width = 40
            TT2.Location = New Point(15, 30 * Num)
            AddHandler TT2.TextChanged, AddressOf JX2_TextChanged
            AddHandler TT2.GotFocus, AddressOf JX2_GotFocus
#End Region

#Region "第三个按钮"
            Bx1.Name = "JX3_" & rs.Item("Q0")
            Bx1.Text = "声"
            Bx1.Width = 25
            Bx1.Height = 25
            ' ToString turns a null Q3 into an empty tooltip instead of failing.
            ToolTip1.SetToolTip(Bx1, rs.Item("Q3").ToString())
            Bx1.Location = New Point(205, 30 * Num)
            AddHandler Bx1.Click, AddressOf JX3_click
#End Region

#Region "第四个按钮"
            Tt3.Name = "JX4_" & rs.Item("Q0")
            If IsDBNull(rs.Item("Q4")) Then
                Tt3.Text = 0
            Else
                Tt3.Text = rs.Item("Q4")
            End If
            Tt3.Width = 40
            Tt3.Location = New Point(245, 30 * Num)
            AddHandler Tt3.TextChanged, AddressOf JX4_TextChanged
#End Region

#Region "第五个按钮"
            Tt4.Name = "JX5_" & rs.Item("Q0")
            If IsDBNull(rs.Item("Q5")) Then
                Tt4.Text = 0
            Else
                Tt4.Text = rs.Item("Q5")
            End If
            Tt4.Width = 40
            ' The comparison with T16's text picks the editable box. When it matches, Tt3 (Q4)
            ' stays enabled and is highlighted; otherwise Tt3 is disabled and shows Tt4's Q5
            ' value, and Tt4 is highlighted instead.
            If T16.Text = "按概率出奖" Then
                Tt3.BackColor = Color.PaleTurquoise
            Else
                Tt3.Enabled = False
                Tt3.Text = Tt4.Text
                Tt4.BackColor = Color.PaleTurquoise
            End If

            Tt4.Location = New Point(355, 30 * Num)
            AddHandler Tt4.TextChanged, AddressOf JX5_TextChanged
#End Region

#Region "第六个按钮"
            ' Filled after the mode branch, so in the non-matching case the percentage uses the Q5
            ' value copied into Tt3. For example, 5 with Pzs = 20 gives 5 / 20 * 100 = 25, shown
            ' as "25%" after rounding to two decimals.
            Tt5.Name = "JX6_" & rs.Item("Q0")
            If Pzs > 0 Then
                Tt5.Text = Math.Round((CInt(Tt3.Text)) / Pzs * 100, 2) & "%"
            Else
                ' A zero total shows "0%" instead of dividing by zero.
                Tt5.Text = "0%"
            End If
            Tt5.Enabled = False
            Tt5.Width = 42
            Tt5.Location = New Point(298, 30 * Num)
            AddHandler Tt5.TextChanged, AddressOf JX6_TextChanged
#End Region

#Region "第十一个按钮"
            Dim BX4 As New Panel
            BX4.Name = "JX11_" & rs.Item("Q0")
            ' Any failure while loading the picture is swallowed, and the panel is still added to
            ' the row, just without a background image.
            Try
                If IsDBNull(rs.Item("Q11")) Then
                    BX4.BackgroundImage = Image.FromFile("")
                Else
                    If rs.Item("Q11") = "" Then
                        BX4.BackgroundImage = Image.FromFile("")
                    Else
                        Dim YSrc As Image
                        Dim YBmp As Image
                        ' The image is copied into a new Bitmap and the loaded one disposed, so
                        ' the file on disk is not held by the panel. Q11 holds a path relative to
                        ' the application folder.
                        YSrc = Image.FromFile(Application.StartupPath & "/" & rs.Item("Q11"))
                        YBmp = New Bitmap(YSrc)
                        YSrc.Dispose()
                        BX4.BackgroundImage = YBmp
                    End If
                End If
            Catch ex As Exception
            End Try
            BX4.BackColor = Color.Transparent
            BX4.BackgroundImageLayout = ImageLayout.Stretch
            BX4.Width = 25
            BX4.Height = 25
            BX4.BorderStyle = BorderStyle.Fixed3D
            BX4.Location = New Point(410, 30 * Num)
            AddHandler BX4.Click, AddressOf JX11_click
#End Region

#Region "第七个按钮"
            bx2.Name = "JXDel_" & rs.Item("Q0")
            bx2.Text = "删"
            bx2.Width = 25
            bx2.Height = 25
            bx2.Location = New Point(450, 30 * Num)
            AddHandler bx2.Click, AddressOf JXDel_click
#End Region

            ' Adding the controls to Panel1 is what lets ShowJXGL find them by name.
            Me.Panel1.Controls.Add(Tt)
            Me.Panel1.Controls.Add(TT2)
            Me.Panel1.Controls.Add(Bx1)
            Me.Panel1.Controls.Add(Tt3)
            Me.Panel1.Controls.Add(Tt4)
            Me.Panel1.Controls.Add(Tt5)
            Me.Panel1.Controls.Add(BX4)
            Me.Panel1.Controls.Add(bx2)
        End While
        rs.Close()
        bm.Close()
        bm = Nothing

        ' Both calls run after every row is in Panel1 and before the two flags are set back to
        ' True.
        KuaiJieJian()
        BuJiangShowJX()

        ShowJXGLbool = True
        isFirstPostBack = True
    End Sub

    '显示管理奖项
    Sub ShowJXGL()

        ' Updates the existing rows in place instead of rebuilding them. It relies on ShowJX
        ' having created JX4_, JX5_ and JX6_ controls for every Q0 this query returns.
        If ShowJXGLbool Then
            Dim Pzs, Num As Integer
            Pzs = ZJS()
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim comm As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from jiangxiang order by Q0 asc", bm)
            Dim rs As OleDb.OleDbDataReader = comm.ExecuteReader()
            While rs.Read()
                Num = Num + 1
                ' ToString turns a null Q4 or Q5 into an empty box.
                Me.Panel1.Controls("JX4_" & rs.Item("Q0")).text = rs.Item("Q4").ToString()
                Me.Panel1.Controls("JX5_" & rs.Item("Q0")).text = rs.Item("Q5").ToString()
                If T16.Text = "按概率出奖" Then
                    Me.Panel1.Controls("JX4_" & rs.Item("Q0")).BackColor = Color.PaleTurquoise
                    Me.Panel1.Controls("JX5_" & rs.Item("Q0")).BackColor = Color.White
                    Me.Panel1.Controls("JX4_" & rs.Item("Q0")).Enabled = True
                Else
                    Me.Panel1.Controls("JX4_" & rs.Item("Q0")).BackColor = Color.White
                    Me.Panel1.Controls("JX4_" & rs.Item("Q0")).Enabled = False
                    ' In the non-matching mode, the Q4 box copies the Q5 box only when Q5 is above
                    ' zero. With Q5 at 0 or empty, it keeps the Q4 value just loaded.
                    If Val(rs.Item("Q5").ToString()) > 0 Then
                        Me.Panel1.Controls("JX4_" & rs.Item("Q0")).Text = Me.Panel1.Controls("JX5_" & rs.Item("Q0")).text
                    End If
                    Me.Panel1.Controls("JX5_" & rs.Item("Q0")).BackColor = Color.PaleTurquoise
                End If
                If Pzs > 0 Then
                    ' Val treats an empty or non-numeric box as 0, so such a row shows "0%"; Q4 =
                    ' 3 with Pzs = 12 gives "25%".
                    Me.Panel1.Controls("JX6_" & rs.Item("Q0")).text = Math.Round(Val(Me.Panel1.Controls("JX4_" & rs.Item("Q0")).Text) / Pzs * 100, 2) & "%"
                Else
                    Me.Panel1.Controls("JX6_" & rs.Item("Q0")).text = "0%"
                End If
            End While
            rs.Close()
            bm.Close()
            bm = Nothing
        End If
    End Sub

    '选择图片,并保存
    Private Sub JX11_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Lets the user choose an image for the clicked row's panel, stores its path relative to
        ' the application folder in q11, and shows it. Any error ends in a message box that
        ' includes LianXi.
        Try
            ' Clearing FileName first means a cancelled dialog leaves an empty name, which then
            ' reaches the exit check below.
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            Dim ppath, strfilename As String
            ppath = Application.StartupPath
            strfilename = OpenFileDialog1.FileName
            If strfilename <> "" Then
                ' A file already under the application folder is referenced in place. With startup
                ' path C:\App and file C:\App\images\a.png, removing the prefix gives
                ' \images\a.png, and dropping the first character leaves images\a.png.
                If Microsoft.VisualBasic.Left(strfilename, Len(ppath) + 1) = ppath & System.IO.Path.DirectorySeparatorChar Then
                    strfilename = Microsoft.VisualBasic.Right(Replace(strfilename, ppath, "", 1, -1, CompareMethod.Binary), _
                        Len(Replace(strfilename, ppath, "", 1, -1, CompareMethod.Binary)) - 1)
                Else
                    '将图片复制到 images 目录下
                    strfilename = Application.StartupPath & "/images/"
                    ' A file from elsewhere is passed through GetMinPic and saved into the images
                    ' folder under its original file name. The stored path becomes "images/" plus
                    ' that name.
                    Dim YuanTu As Image = Image.FromFile(OpenFileDialog1.FileName)
                    Pzz = GetMinPic(YuanTu)
                    Pzz.Save(strfilename & System.IO.Path.GetFileName(OpenFileDialog1.FileName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    strfilename = "images/" & System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                End If
            End If
            '判断
            If IsDBNull(strfilename) Then
                Exit Sub
            End If
            If strfilename = "" Then
                Exit Sub
            End If

            Dim YSrc As Image
            Dim YBmp As Image
            ' Reloads from the stored relative path, so the panel shows what the database will
            ' point to. It is copied into a Bitmap so the file is released.
            YSrc = Image.FromFile(Application.StartupPath & "/" & strfilename)
            YBmp = New Bitmap(YSrc)
            YSrc.Dispose()
            sender.BackgroundImage = YBmp

            Dim aArray() As String

            ' For a sender named JX11_7, aArray(1) is "7", the Q0 of the row being updated.
            aArray = Split(sender.name, "_")
            '保存到数据库
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            Dim str1 As String
            ' The file name goes in as a positional parameter, while the Q0 from the control name
            ' is concatenated into the text.
            str1 = "update jiangxiang set [q11]=?"

            str1 = str1 & " where [q0]=" & aArray(1) & ""

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.Parameters.AddWithValue("@q11", strfilename)
            Try
                sQl.ExecuteNonQuery()
            Finally
                bm.Close()
                bm = Nothing
            End Try
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    '综合概率数量
    Function ZJS()
        ' Returns the sum of Q4 over rows where Q4 is above zero. When no row qualifies, SUM
        ' yields null and the result stays "0", so callers get zero rather than null.
        Dim bm As New OleDb.OleDbConnection()
        bm.ConnectionString = DB_CnStr()
        bm.Open()
        Dim comm As OleDb.OleDbCommand = New OleDb.OleDbCommand("select sum(Q4) from jiangxiang where q4>0", bm)
        Dim st As OleDb.OleDbDataReader = comm.ExecuteReader()
        Dim rs As String
        rs = "0"
        If st.Read Then
            If IsDBNull(st.Item(0)) Then
            Else
                rs = st.Item(0)
            End If
        End If
        st.Close()
        bm.Close()
        bm = Nothing
        Return (rs)
    End Function

#End Region

#Region "系统函数"

    '连接字符串
    Function DB_CnStr() As String
        ' Builds a Jet 4.0 OLE DB connection string for db.mdb under images/sys below the
        ' application folder; each database routine here opens its own connection with it.
        Dim A As String
        A = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                       "Data Source=" & Application.StartupPath & "./images/sys/db.mdb" & _
                       ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        Return A
    End Function

#End Region

#Region "基本设置"
    Private Sub T2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.SelectedIndexChanged
        ' Saves the selected text into q2 of qnbase row 1, but only after ShowJX has set
        ' isFirstPostBack back to True.
        If isFirstPostBack Then
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            Dim str1 As String
            str1 = "update qnbase set [q2]=? where [q0]=1"

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.Parameters.AddWithValue("@q2", T2.Text)
            sQl.ExecuteNonQuery()
            bm.Close()
            bm = Nothing
        End If
    End Sub
    Private Sub T4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles T4.TextChanged
        If isFirstPostBack Then
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            '判断数据有效性
            Dim STR3 As String = Me.T4.Text
            ' The text is kept only if it is numeric and within Integer range. CInt then rounds it
            ' to a whole number, for example "3.6" becomes "4" and "2.5" becomes "2"; anything
            ' else becomes "".
            If IsDBNull(STR3) = True Then
                STR3 = ""
            Else
                If Not IsNumeric(STR3) OrElse Math.Abs(CDbl(STR3)) > Integer.MaxValue Then
                    STR3 = ""
                Else
                    STR3 = CInt(STR3)
                End If
            End If
            ' Writing the normalized text back can raise this handler again; that pass finds the
            ' text already normalized and stores the same value.
            Me.T4.Text = STR3

            Dim str1 As String
            ' The value is stored quoted, as text, in q4 of qnbase row 1, so an emptied box saves
            ' an empty string.
            str1 = "update qnbase set [q4]='" & Me.T4.Text & "' where [q0]=1"

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.ExecuteNonQuery()
            bm.Close()
            bm = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Applies the same checks and rounding as T4 and stores the result in q5 of qnbase row 1.
    ''' </summary>
    Private Sub T5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T5.TextChanged
        If isFirstPostBack Then
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            '判断数据有效性
            Dim STR3 As String = Me.T5.Text
            If IsDBNull(STR3) = True Then
                STR3 = ""
            Else
                If Not IsNumeric(STR3) OrElse Math.Abs(CDbl(STR3)) > Integer.MaxValue Then
                    STR3 = ""
                Else
                    STR3 = CInt(STR3)
                End If
            End If
            Me.T5.Text = STR3

            Dim str1 As String
            str1 = "update qnbase set [q5]='" & Me.T5.Text & "' where [q0]=1"

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.ExecuteNonQuery()
            bm.Close()
            bm = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Applies the same checks and rounding as T4 and stores the result in q6 of qnbase row 1.
    ''' </summary>
    Private Sub T6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T6.TextChanged
        If isFirstPostBack Then
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            '判断数据有效性
            Dim STR3 As String = Me.T6.Text
            If IsDBNull(STR3) = True Then
                STR3 = ""
            Else
                If Not IsNumeric(STR3) OrElse Math.Abs(CDbl(STR3)) > Integer.MaxValue Then
                    STR3 = ""
                Else
                    STR3 = CInt(STR3)
                End If
            End If
            Me.T6.Text = STR3

            Dim str1 As String
            str1 = "update qnbase set [q6]='" & Me.T6.Text & "' where [q0]=1"

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.ExecuteNonQuery()
            bm.Close()
            bm = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Applies the same checks and rounding as T4 and stores the result in q7 of qnbase row 1.
    ''' </summary>
    Private Sub T7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T7.TextChanged
        If isFirstPostBack Then
            Dim bm As New OleDb.OleDbConnection()
            bm.ConnectionString = DB_CnStr()
            bm.Open()
            Dim sQl As OleDb.OleDbCommand

            '判断数据有效性
            Dim STR3 As String = Me.T7.Text
            If IsDBNull(STR3) = True Then
                STR3 = ""
            Else
                If Not IsNumeric(STR3) OrElse Math.Abs(CDbl(STR3)) > Integer.MaxValue Then
                    STR3 = ""
                Else
                    STR3 = CInt(STR3)
                End If
            End If
            Me.T7.Text = STR3

            Dim str1 As String
            str1 = "update qnbase set [q7]='" & Me.T7.Text & "' where [q0]=1"

            sQl = New OleDb.OleDbCommand(str1, bm)
            sQl.ExecuteNonQuery()
            bm.Close()
            bm = Nothing
        End If
    End Sub

#End Region

End Class
