''' <summary>
''' The win tip box that Form3 opens when Q34 = '0', laid out by the 提示设置 tab of Form2. Form3 sets JiangMing and
''' JiangTu before it shows the box.
''' </summary>
Public Class Form6
    Public JiangMing As String = "" '中奖的奖项名称
    Public JiangTu As String = "" '奖品图片（相对程序目录的路径）
    Dim BeiJing(1) As Image '两张背景图 Q137、Q75，轮流显示
    Dim DiJi As Integer

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Q() As String = Form3.DuQnbase()

        If Q(73) = "0" Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            Me.Text = Q(35)
        End If
        ' The box sits on the draw screen: full screen on its display, or Q38 × Q39 at Q40 / Q41 from its corner
        ' (centred when empty).
        Dim ZhuJie As Rectangle = My.Forms.Form3.Bounds
        If Q(74) = "0" Then
            Me.Bounds = Screen.FromControl(My.Forms.Form3).Bounds
        Else
            Me.Size = New Size(Form3.WeiZhi(Q(38), 500), Form3.WeiZhi(Q(39), 400))
            Me.Top = ZhuJie.Top + Form3.WeiZhi(Q(40), (ZhuJie.Height - Me.Height) \ 2)
            Me.Left = ZhuJie.Left + Form3.WeiZhi(Q(41), (ZhuJie.Width - Me.Width) \ 2)
        End If
        Dim Kuan As Integer = Me.ClientSize.Width, Gao As Integer = Me.ClientSize.Height

        BeiJing(0) = Form3.DuTu(Q(137))
        BeiJing(1) = Form3.DuTu(Q(75))
        Me.BackgroundImageLayout = Form3.BuJu(Q(103))
        If BeiJing(0) Is Nothing Then DiJi = 1
        Me.BackgroundImage = BeiJing(DiJi)
        If Not BeiJing(0) Is Nothing And Not BeiJing(1) Is Nothing Then
            QieHuan.Interval = Form3.WeiZhi(Q(138), 400)
            QieHuan.Start()
        End If

        If Q(88) = "0" Then
            TiShi.Text = Q(89)
            ZiTi.SheZiTi(TiShi, Q(90))
            TiShi.Top = Form3.WeiZhi(Q(91), 20)
            TiShi.Left = Form3.WeiZhi(Q(92), (Kuan - TiShi.PreferredWidth) \ 2)
            TiShi.Visible = True
        End If

        If Q(93) = "0" Then
            MingCheng.Text = JiangMing
            ZiTi.SheZiTi(MingCheng, Q(94))
            MingCheng.Top = Form3.WeiZhi(Q(95), 90)
            MingCheng.Left = Form3.WeiZhi(Q(96), (Kuan - MingCheng.PreferredWidth) \ 2)
            MingCheng.Visible = True
        End If

        If Q(97) = "0" Then
            TuPian.Image = Form3.DuTu(JiangTu)
            TuPian.Size = New Size(Form3.WeiZhi(Q(99), 150), Form3.WeiZhi(Q(100), 120))
            TuPian.Top = Form3.WeiZhi(Q(101), 160)
            TuPian.Left = Form3.WeiZhi(Q(102), (Kuan - TuPian.Width) \ 2)
            TuPian.Visible = True
        End If

        If Q(76) = "0" Then SheAnNiu(QueDing, Q(77), Q(78), Q(79), Q(80), Q(81), Kuan \ 2 - 90, Gao)
        If Q(82) = "0" Then SheAnNiu(GuanBi, Q(83), Q(84), Q(85), Q(86), Q(87), Kuan \ 2 + 10, Gao)

        If Q(36) = "0" Then
            ZiDong.Interval = Form3.WeiZhi(Q(37), 5) * 1000
            ZiDong.Start()
        End If
    End Sub

    ''' <summary>
    ''' Places the confirm or close button: its picture (the text stays when there is none), width, height, top and
    ''' left, each empty one giving a plain default near the bottom.
    ''' </summary>
    Sub SheAnNiu(ByVal AnNiu As Label, ByVal Tu As String, ByVal Kuan As String, ByVal Gao As String, ByVal Shang As String, ByVal Zuo As String, ByVal MoRenZuo As Integer, ByVal ChuangGao As Integer)
        AnNiu.BackgroundImage = Form3.DuTu(Tu)
        If Not AnNiu.BackgroundImage Is Nothing Then AnNiu.Text = ""
        AnNiu.Size = New Size(Form3.WeiZhi(Kuan, 80), Form3.WeiZhi(Gao, 30))
        AnNiu.Top = Form3.WeiZhi(Shang, ChuangGao - AnNiu.Height - 20)
        AnNiu.Left = Form3.WeiZhi(Zuo, MoRenZuo)
        AnNiu.Visible = True
    End Sub

    Private Sub QieHuan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QieHuan.Tick
        DiJi = 1 - DiJi
        Me.BackgroundImage = BeiJing(DiJi)
    End Sub

    Private Sub QueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueDing.Click
        Me.Close()
    End Sub

    Private Sub GuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuanBi.Click
        Me.Close()
    End Sub

    Private Sub ZiDong_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZiDong.Tick
        Me.Close()
    End Sub

End Class
