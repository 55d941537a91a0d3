Imports System.Data.OleDb

''' <summary>
''' The draw screen: shows the eggs of jindan and the parts Form2 stores in qnbase. Enter (or the draw button) opens
''' and closes the smashing, a click on a whole egg smashes it and draws a prize, Esc closes, F5 makes the eggs whole.
''' </summary>
Public Class Form3
    Public ShengYu As Integer '当前参与者剩余砸蛋次数。Form9 收到有效资料后设置。
    Public ShuRu(4) As String '参与者填写的五项资料，依次存入 zhongjiang 的 Q4~Q8。
    Shared ZaCiShu As Integer '本次运行已砸的金蛋数。关闭抽奖界面不清零，试用版只能砸3次。
    Dim Q() As String 'qnbase 第一行，Q(1)~Q(144)，NULL 读作 ""
    Dim ZaDanBool As Boolean '是否已开启砸蛋
    Dim KuaiJie As String = "" '之前按下的快捷键，决定下一次砸蛋的奖项
    Dim SuiJi As New Random
    Dim TuoDan As PictureBox '正在拖动的金蛋
    Dim TuoDong As Boolean
    Dim DianJi As Point
    Shared ShengYinQi As System.Media.SoundPlayer
    Dim DaiMing As String, DaiShengYin As String, DaiTu As String '砸开后待显示的奖项名称、声音、图片

    ''' <summary>
    ''' Reads the settings row (Q0=1) into an array indexed by column number, with NULL as "".
    ''' </summary>
    Shared Function DuQnbase() As String()
        Dim Zhi(144) As String
        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()
        Dim cmd As New OleDbCommand("select * from qnbase where Q0=1", conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        If oldr.Read Then
            For k As Integer = 1 To 144
                If IsDBNull(oldr("Q" & k)) Then
                    Zhi(k) = ""
                Else
                    Zhi(k) = oldr("Q" & k)
                End If
            Next
        End If
        oldr.Close()
        conn.Close()
        conn = Nothing
        Return Zhi
    End Function

    ''' <summary>
    ''' A stored size or position; an empty one gives MoRen, the plain default place.
    ''' </summary>
    Shared Function WeiZhi(ByVal Zhi As String, ByVal MoRen As Integer) As Integer
        If Zhi = "" Then
            Return MoRen
        Else
            Return CInt(Zhi)
        End If
    End Function

    ''' <summary>
    ''' Loads a picture by its path relative to the program folder without keeping the file locked; a missing or
    ''' unreadable file gives Nothing.
    ''' </summary>
    Shared Function DuTu(ByVal LuJing As String) As Image
        Try
            Dim Img As Image = Image.FromFile(Application.StartupPath & "/" & LuJing)
            Dim B As New Bitmap(Img)
            Img.Dispose()
            Return B
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Plays a WAV by its full path or its path relative to the program folder, stopping the sound before it: one
    ''' player for the program, so no sound keeps running after a newer one. A missing or bad sound is skipped.
    ''' </summary>
    Shared Sub BoFang(ByVal LuJing As String)
        Try
            If Not ShengYinQi Is Nothing Then ShengYinQi.Stop()
            ShengYinQi = New System.Media.SoundPlayer(If(IO.Path.IsPathRooted(LuJing), LuJing, Application.StartupPath & "/" & LuJing))
            ShengYinQi.Load()
            ShengYinQi.Play()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The background layouts of Form2's lists: 自适应, 正常, 平铺, 居中, 拉伸.
    ''' </summary>
    Shared Function BuJu(ByVal Zhi As String) As ImageLayout
        Select Case Zhi
            Case "自适应"
                Return ImageLayout.Zoom
            Case "正常"
                Return ImageLayout.None
            Case "平铺"
                Return ImageLayout.Tile
            Case "居中"
                Return ImageLayout.Center
            Case Else
                Return ImageLayout.Stretch
        End Select
    End Function

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Item 0 of Form1's screen list (or no item yet, when ChuShiHua opens this form) is the current screen,
        ' item i + 1 is screen i.
        Dim PingMu As Screen
        If My.Forms.Form1.ComboBox1.SelectedIndex <= 0 Then
            PingMu = Screen.FromControl(My.Forms.Form1)
        Else
            PingMu = Screen.AllScreens(My.Forms.Form1.ComboBox1.SelectedIndex - 1)
        End If

        Q = DuQnbase()

        If Q(13) = "0" Then
            Me.Bounds = PingMu.Bounds
        Else
            Me.Size = New Size(WeiZhi(Q(42), 1000), WeiZhi(Q(43), 700))
            Me.Left = PingMu.Bounds.Left + (PingMu.Bounds.Width - Me.Width) \ 2
            Me.Top = PingMu.Bounds.Top + (PingMu.Bounds.Height - Me.Height) \ 2
        End If
        Dim Kuan As Integer = Me.ClientSize.Width, Gao As Integer = Me.ClientSize.Height

        Me.BackgroundImage = DuTu(Q(1))
        Me.BackgroundImageLayout = BuJu(Q(2))

        If Q(127) = "0" Then
            BiaoTi.Text = Q(20)
            ZiTi.SheZiTi(BiaoTi, Q(21))
            BiaoTi.Top = WeiZhi(Q(23), 20)
            BiaoTi.Left = WeiZhi(Q(24), (Kuan - BiaoTi.PreferredWidth) \ 2)
            BiaoTi.Visible = True
        End If

        If Q(128) = "0" Then
            FuBiaoTi.Text = Q(25)
            ZiTi.SheZiTi(FuBiaoTi, Q(26))
            FuBiaoTi.Top = WeiZhi(Q(28), BiaoTi.Top + BiaoTi.PreferredHeight + 10)
            FuBiaoTi.Left = WeiZhi(Q(29), (Kuan - FuBiaoTi.PreferredWidth) \ 2)
            FuBiaoTi.Visible = True
        End If

        If Q(121) = "0" Then
            Logo.Image = DuTu(Q(122))
            Logo.Size = New Size(WeiZhi(Q(123), 100), WeiZhi(Q(124), 100))
            Logo.Top = WeiZhi(Q(125), 10)
            Logo.Left = WeiZhi(Q(126), 10)
            Logo.Visible = True
        End If

        If Q(57) = "0" Then
            AnNiu.BackgroundImage = DuTu(Q(58))
            ' With a picture the button shows only the picture.
            If Not AnNiu.BackgroundImage Is Nothing Then
                AnNiu.Text = ""
                AnNiu.BackColor = Color.Transparent
            End If
            AnNiu.Size = New Size(WeiZhi(Q(59), 120), WeiZhi(Q(60), 50))
            AnNiu.Top = WeiZhi(Q(61), Gao - AnNiu.Height - 30)
            AnNiu.Left = WeiZhi(Q(62), (Kuan - AnNiu.Width) \ 2)
            AnNiu.Visible = True
        End If

        ZiTi.SheZiTi(JiangMing, Q(8))
        ZiTi.SheZiTi(ShengYuLabel, Q(64))
        ShengYuLabel.Top = WeiZhi(Q(65), Gao - ShengYuLabel.Height - 30)
        ShengYuLabel.Left = WeiZhi(Q(66), 20)
        XianShiShengYu()

        ShowEgg()

        BoFang(Q(108))
    End Sub

    ''' <summary>
    ''' Shows how many smashes the current participant has left, when participants give data (Q27) and the count
    ''' is to be shown (Q63). Form9 calls it after setting ShengYu.
    ''' </summary>
    Public Sub XianShiShengYu()
        ShengYuLabel.Text = "剩余抽奖次数：" & ShengYu
        ShengYuLabel.Visible = (Q(27) = "0" And Q(63) = "0")
    End Sub

    ''' <summary>
    ''' Puts every shown egg (jindan Q10 = '0') on the screen whole, named "Dan_" and its Q0; eggs already there
    ''' are removed first.
    ''' </summary>
    Sub ShowEgg()
        Dim JiuDan As New List(Of Control)
        For Each c As Control In Me.Controls
            If c.Name Like "Dan_*" Then JiuDan.Add(c)
        Next
        For Each c As Control In JiuDan
            Me.Controls.Remove(c)
            c.Dispose()
        Next

        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()
        Dim cmd As New OleDbCommand("select * from jindan where Q10='0' order by Q2", conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        While oldr.Read
            Dim Dan As New PictureBox
            Dan.Name = "Dan_" & oldr("Q0")
            Dan.Tag = "0" '"0" 完整，"1" 已砸
            Dan.BackColor = Color.Transparent
            Dan.SizeMode = PictureBoxSizeMode.StretchImage
            Dan.Cursor = Cursors.Hand
            Dan.Image = DuTu(oldr("Q3") & "")
            Dan.Size = New Size(oldr("Q5"), oldr("Q6"))
            Dan.Top = oldr("Q7")
            Dan.Left = oldr("Q8")
            AddHandler Dan.MouseDown, AddressOf Dan_MouseDown
            AddHandler Dan.MouseMove, AddressOf Dan_MouseMove
            AddHandler Dan.MouseUp, AddressOf Dan_MouseUp
            AddHandler Dan.Click, AddressOf Dan_Click
            Me.Controls.Add(Dan)
            Dan.BringToFront()
        End While
        oldr.Close()
        conn.Close()
        conn = Nothing
    End Sub

    ''' <summary>
    ''' Opens or closes the smashing.
    ''' </summary>
    Sub KaiGuan()
        ZaDanBool = Not ZaDanBool
        If AnNiu.BackgroundImage Is Nothing Then
            If ZaDanBool Then
                AnNiu.Text = "停止砸蛋"
            Else
                AnNiu.Text = "开始砸蛋"
            End If
        End If
    End Sub

    Private Sub Form3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not ShengYinQi Is Nothing Then ShengYinQi.Stop()
    End Sub

    Private Sub AnNiu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnNiu.Click
        KaiGuan()
    End Sub

    Private Sub Form3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                KaiGuan()
            Case Keys.Escape
                Me.Close()
            Case Keys.F5
                ShowEgg()
        End Select
    End Sub

    Private Sub Form3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' 快捷键 0~9、a~z（见 Form2 的快捷键设置）
        Dim k As String = LCase(e.KeyChar)
        If k Like "[0-9a-z]" Then KuaiJie = k
    End Sub

    Private Sub Dan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        TuoDan = sender
        TuoDong = False
        DianJi = e.Location
    End Sub

    Private Sub Dan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If TuoDan Is sender AndAlso e.Location <> DianJi Then
            TuoDan.Left = TuoDan.Left + e.X - DianJi.X
            TuoDan.Top = TuoDan.Top + e.Y - DianJi.Y
            TuoDong = True
        End If
    End Sub

    Private Sub Dan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If TuoDong Then
            Dim conn As New OleDbConnection
            conn.ConnectionString = My.Forms.Form1.DB_CnStr()
            conn.Open()
            Dim cmd As New OleDbCommand("update jindan set [Q7]=?, [Q8]=? where [Q0]=?", conn)
            cmd.Parameters.AddWithValue("?", TuoDan.Top)
            cmd.Parameters.AddWithValue("?", TuoDan.Left)
            cmd.Parameters.AddWithValue("?", CInt(Split(TuoDan.Name, "_")(1)))
            cmd.ExecuteNonQuery()
            conn.Close()
            conn = Nothing
        End If
        TuoDan = Nothing
    End Sub

    Private Sub Dan_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A drag ends with a click too; only a click without a drag smashes.
        If TuoDong = False Then ZaDan(sender)
    End Sub

    ''' <summary>
    ''' Draws a prize from jiangxiang and gives its Q0, or 0 when none is left. A pressed hotkey gives its prize if
    ''' that has any left; in the trial only the first three prizes in Q0 order take part.
    ''' </summary>
    Function ChouJiang() As Integer
        Dim GaiLv As Boolean = (Q(16) = "按概率出奖")
        Dim Id As New List(Of Integer), QuanZhong As New List(Of Integer)
        Dim XuanZhong As Integer = 0
        Dim XuHao As Integer = 0

        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()
        Dim cmd As New OleDbCommand("select * from jiangxiang order by Q0", conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        While oldr.Read
            XuHao = XuHao + 1
            '试用版只能在前3个奖项中抽取
            If My.Forms.Form1.ZhuCeBool = False And XuHao > 3 Then Exit While
            If oldr("Q5") > 0 Then
                If KuaiJie <> "" And (oldr("Q7") & "") = KuaiJie Then XuanZhong = oldr("Q0")
                ' 按概率出奖: chance by the prize quantity Q4; otherwise by what is actually left, Q5.
                Dim QuanZhi As Integer
                If GaiLv Then QuanZhi = oldr("Q4") Else QuanZhi = oldr("Q5")
                If QuanZhi > 0 Then
                    Id.Add(oldr("Q0"))
                    QuanZhong.Add(QuanZhi)
                End If
            End If
        End While
        oldr.Close()
        conn.Close()
        conn = Nothing
        KuaiJie = ""

        If XuanZhong = 0 And Id.Count > 0 Then
            Dim r As Integer = SuiJi.Next(QuanZhong.Sum())
            For k As Integer = 0 To Id.Count - 1
                r = r - QuanZhong(k)
                If r < 0 Then
                    XuanZhong = Id(k)
                    Exit For
                End If
            Next
        End If
        Return XuanZhong
    End Function

    ''' <summary>
    ''' Smashes a whole egg while smashing is open: draws a prize, takes one from its Q5, stores the record with
    ''' the participant's data, shows the prize and, when Q34 = '0', the tip box Form6.
    ''' </summary>
    Sub ZaDan(ByVal Dan As PictureBox)
        If ZaDanBool = False Or Dan.Tag = "1" Then Exit Sub

        If My.Forms.Form1.ZhuCeBool = False And ZaCiShu >= 3 Then
            MsgBox("您正在使用的是试用版，试用版只能砸3次金蛋。")
            Me.Focus()
            Exit Sub
        End If

        ' 需要提交资料时，次数用完先填写资料（Form9 设置 ShengYu 和 ShuRu），这次不砸蛋。
        If Q(27) = "0" And ShengYu <= 0 Then
            My.Forms.Form9.ShowDialog()
            Me.Focus()
            Exit Sub
        End If

        Dim JiangId As Integer = ChouJiang()
        If JiangId = 0 Then
            MsgBox("奖品已经抽完了。")
            Me.Focus()
            Exit Sub
        End If

        ZaCiShu = ZaCiShu + 1
        ShengYu = ShengYu - 1
        XianShiShengYu()

        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()

        Dim DanMing As String = "", ZaTu As String = "", ZaSheng As String = ""
        Dim cmd As New OleDbCommand("select * from jindan where [Q0]=?", conn)
        cmd.Parameters.AddWithValue("?", CInt(Split(Dan.Name, "_")(1)))
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        If oldr.Read Then
            DanMing = oldr("Q1") & ""
            ZaTu = oldr("Q4") & ""
            ZaSheng = oldr("Q9") & ""
        End If
        oldr.Close()

        Dim JiangMingStr As String = "", ShengYin As String = "", TuPian As String = ""
        cmd = New OleDbCommand("select * from jiangxiang where [Q0]=?", conn)
        cmd.Parameters.AddWithValue("?", JiangId)
        oldr = cmd.ExecuteReader
        If oldr.Read Then
            JiangMingStr = oldr("Q1") & ""
            ShengYin = oldr("Q3") & ""
            TuPian = oldr("Q11") & ""
        End If
        oldr.Close()

        cmd = New OleDbCommand("update jiangxiang set [Q5]=[Q5]-1 where [Q0]=?", conn)
        cmd.Parameters.AddWithValue("?", JiangId)
        cmd.ExecuteNonQuery()

        cmd = New OleDbCommand("insert into zhongjiang ([Q1],[Q2],[Q3],[Q4],[Q5],[Q6],[Q7],[Q8]) values (?,?,?,?,?,?,?,?)", conn)
        cmd.Parameters.AddWithValue("?", Format(Now, "yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("?", DanMing)
        cmd.Parameters.AddWithValue("?", JiangMingStr)
        For k As Integer = 0 To 4
            cmd.Parameters.AddWithValue("?", ShuRu(k) & "")
        Next
        cmd.ExecuteNonQuery()
        conn.Close()
        conn = Nothing

        ' The smashed egg shows and its sound plays; the prize shows when JieXiao ticks, after the sound (a smash
        ' before that shows only the later prize).
        Dan.Tag = "1"
        Dan.Image = DuTu(ZaTu)
        BoFang(ZaSheng)
        DaiMing = JiangMingStr
        DaiShengYin = ShengYin
        DaiTu = TuPian
        JieXiao.Start()
    End Sub

    ''' <summary>
    ''' Shows the prize of the egg just smashed: its sound, its picture and name on the screen, and the tip box
    ''' Form6 when Q34 = '0'.
    ''' </summary>
    Private Sub JieXiao_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JieXiao.Tick
        JieXiao.Stop()
        BoFang(DaiShengYin)
        Dim Kuan As Integer = Me.ClientSize.Width
        If Q(129) = "0" Then
            JiangTu.Image = DuTu(DaiTu)
            Select Case Q(9)
                Case "自适应"
                    JiangTu.SizeMode = PictureBoxSizeMode.Zoom
                Case "正常裁切"
                    JiangTu.SizeMode = PictureBoxSizeMode.Normal
                Case "原图大小"
                    JiangTu.SizeMode = PictureBoxSizeMode.AutoSize
                Case "居中裁切"
                    JiangTu.SizeMode = PictureBoxSizeMode.CenterImage
                Case Else
                    JiangTu.SizeMode = PictureBoxSizeMode.StretchImage
            End Select
            If JiangTu.SizeMode <> PictureBoxSizeMode.AutoSize Then JiangTu.Size = New Size(WeiZhi(Q(4), 200), WeiZhi(Q(5), 200))
            JiangTu.Top = WeiZhi(Q(6), 90)
            JiangTu.Left = WeiZhi(Q(7), (Kuan - JiangTu.Width) \ 2)
            JiangTu.Visible = True
        End If
        If Q(130) = "0" Then
            JiangMing.Text = DaiMing
            ' The name spans the screen from its left edge, so the alignment Q139 places it; eggs stay in front of it.
            JiangMing.Left = WeiZhi(Q(132), 0)
            JiangMing.Width = Kuan - JiangMing.Left
            JiangMing.Height = JiangMing.PreferredHeight
            JiangMing.Top = WeiZhi(Q(131), Me.ClientSize.Height - 150)
            Select Case Q(139)
                Case "左对齐"
                    JiangMing.TextAlign = ContentAlignment.MiddleLeft
                Case "右对齐"
                    JiangMing.TextAlign = ContentAlignment.MiddleRight
                Case Else
                    JiangMing.TextAlign = ContentAlignment.MiddleCenter
            End Select
            JiangMing.Visible = True
        End If

        If Q(34) = "0" Then
            ' A tip box still open gives way to the new one.
            My.Forms.Form6.Close()
            My.Forms.Form6.JiangMing = DaiMing
            My.Forms.Form6.JiangTu = DaiTu
            My.Forms.Form6.Show(Me)
        End If
    End Sub

End Class
