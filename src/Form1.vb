' Main window of an egg-smashing lottery program: it builds a machine code from hardware data,
' works out the matching registration key and switches between trial and full mode. On load, the
' salt fields are filled first. key() then sets KeyStr, and QiDong() calls CDKey() to turn KeyStr
' and chenggong into the expected key, which it compares with the key stored encoded in row Q0=1
' of table qnbase. ZhuCeBool holds the result and gates the registration panel and the click
' counter used by the four menu picture boxes. The rest handles the borderless window: hover
' images, minimise, close and mouse dragging.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Management
Imports System.Data.OleDb

Public Class Form1
    ''' <summary>
    ''' Salt fragments: Form1_Load chains them together to build chenggong.
    ''' </summary>
    Dim uint1 As String
    Dim xiangmu1 As String
    Dim kaifa2 As String
    Dim wangcheng1 As String
    Dim chenggong As String '最后str 秘钥
    Dim KCDKeyStr As String '正确的CDkey（序列号）
    Dim KeyStr As String '机器码
    Dim LianXi As String '联系方式
    Friend ZhuCeBool As Boolean '检测是否注册。true 已注册。false 未注册
    Dim JSQInt As Integer '计数器。达到5时显示注册框。

    Public Sub New()
        InitializeComponent()
        AddHandler Me.MouseDown, AddressOf Form1_MouseDown
    End Sub

    ''' <summary>
    ''' Trims the input, hashes its UTF-16 bytes with MD5 and returns BitConverter hex: 16 uppercase
    ''' pairs joined by dashes, 47 characters, e.g. "0A-1B-...". Callers take fixed substrings of
    ''' this text, so changing the encoding or format changes every key.
    ''' </summary>
    Function funcMD5(ByVal str As String) As String
        Dim ret As String
        Dim MD5 As HashAlgorithm, wx As New UnicodeEncoding
        MD5 = CryptoConfig.CreateFromName("MD5")
        ret = BitConverter.ToString(MD5.ComputeHash(wx.GetBytes(Trim(str))))
        Return ret
    End Function

    ''' <summary>
    ''' Order matters: the salts must be set before key(), and key() must run before QiDong(),
    ''' because CDKey() reads both chenggong and KeyStr.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LianXi = "技术支持QQ：123456789 手机：13800000000、13900000000 固话：010-12345678" & Chr(13) & Chr(10) & "网站：www.eggsoft.example 网店：eggshop.example "

        ' On the first load wangcheng1 is still Nothing, which string concatenation treats as
        ' empty, so chenggong starts from "cyvenex".
        xiangmu1 = wangcheng1
        kaifa2 = xiangmu1 + "cyvenex"
        wangcheng1 = kaifa2 + "xiangmu1"
        chenggong = wangcheng1 + "selderen5gaojiBest"
        uint1 = "YOUR_MACHINE_SALT"

        key()

        ' Registration controls are shown by default; QiDong() hides them again when the stored
        ' key matches.
        LKey.Visible = True
        LCDKey.Visible = True
        TKey.Visible = True
        TCDKey.Visible = True
        BKey.Visible = True
        P1.Visible = True
        Panel1.Visible = True


        QiDong()

        ChuShiHua()

        ' The button that opens the registration panel appears only in trial mode.
        If Me.ZhuCeBool = False Then
            Me.Button3.Visible = True
        End If

        ' Item 0 is always the current screen, so each later item's index is one more than its
        ' index in Screen.AllScreens.
        Try
            Me.ComboBox1.Items.Add("当前屏幕")
            ComboBox1.SelectedIndex = 0

            Dim i As Integer
            For i = 0 To System.Windows.Forms.Screen.AllScreens.Length - 1
                If i = 0 Then
                    Me.ComboBox1.Items.Add("主屏幕")
                Else
                    Me.ComboBox1.Items.Add("第" & i & "分屏幕")
                End If
            Next i
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reads column Q22 of row Q0=1. Null appends "2" to Label1, "0" opens Form3, and any other
    ''' value does nothing.
    ''' </summary>
    Sub ChuShiHua()
        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()

        Dim CmdStr As String = "select * from qnbase where Q0=1"
        Dim cmd As New OleDbCommand(CmdStr, conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        If oldr.Read Then
            If IsDBNull(oldr("Q22")) Then
                Me.Label1.Text = Me.Label1.Text & "2"
            ElseIf oldr("Q22") = "0" Then
                My.Forms.Form3.Show()
            End If
        End If
        oldr.Close()
        conn.Close()
        conn = Nothing
    End Sub


    ''' <summary>
    ''' Decides trial or full mode. CDKey() first computes the expected key; then Q19 of row Q0=1 is
    ''' decoded with JieMi and compared with it.
    ''' </summary>
    Sub QiDong()

        Dim JieMiQNkey As String = ""
        CDKey()

        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()

        Dim CmdStr As String = "select * from qnbase where Q0=1"
        Dim cmd As New OleDbCommand(CmdStr, conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        If oldr.Read Then

            If IsDBNull(oldr("Q19")) Then
                JieMiQNkey = ""
            Else
                ' Q19 holds the key in JiaMi's decimal-byte form, so it must be decoded before
                ' comparing.
                JieMiQNkey = JieMi(oldr("Q19").ToString)
            End If

            If IsDBNull(JieMiQNkey) Then
                Me.Label8.Text = Me.Label8.Text & "-试用版"
                Me.Label10.Text = "您正在使用的是全能砸金蛋抽奖试用版。试用版有限制，只能在前3个奖项中抽取。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "试用版只能砸3次金蛋。"
                ZhuCeBool = False
                LKey.Visible = True
                LCDKey.Visible = True
                TKey.Visible = True
                TCDKey.Visible = True
                BKey.Visible = True
                P1.Visible = True
                Panel1.Visible = True
            ElseIf KCDKeyStr = JieMiQNkey Then
                Me.Label8.Text = Me.Label8.Text & "-正式版"
                Me.Label10.Text = "您正在使用的是全能砸金蛋抽奖正式版。祝您使用愉快。"
                ZhuCeBool = True
                LKey.Visible = False
                LCDKey.Visible = False
                TKey.Visible = False
                TCDKey.Visible = False
                BKey.Visible = False
                P1.Visible = False
                Panel1.Visible = False
            Else
                Me.Label8.Text = Me.Label8.Text & "-试用版"
                Me.Label10.Text = "您正在使用的是全能砸金蛋抽奖试用版。试用版有限制，只能在前3个奖项中抽取。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "试用版只能砸3次金蛋。"

                ZhuCeBool = False
                LKey.Visible = True
                LCDKey.Visible = True
                TKey.Visible = True
                TCDKey.Visible = True
                BKey.Visible = True
                P1.Visible = True
                Panel1.Visible = True
            End If
        End If
        oldr.Close()
        conn.Close()
        conn = Nothing

    End Sub

    ''' <summary>
    ''' The expected registration key. Mid(…, 7, 17) of the dashed MD5 text covers hash bytes 3 to
    ''' 8: positions 7–8, dash, 10–11, and so on up to 22–23. That gives a 17-character form such as
    ''' "AB-CD-EF-01-23-45", so the user must type the dashes too.
    ''' </summary>
    Sub CDKey()
        Dim str11 As String = chenggong & KeyStr
        KCDKeyStr = Mid(funcMD5(str11), 7, 17)
    End Sub

    ''' <summary>
    ''' Builds the machine code shown in TKey and the encoded KeyStr used by CDKey().
    ''' </summary>
    Sub key()
        Dim Index As UInteger

        Try
            ' Signature of physical disk 0. If WMI fails or finds nothing, Index stays 0 and still
            ' goes into the hash.
            Dim drive As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive Where Index = 0")
            For Each quer As ManagementObject In drive.Get
                Index = quer("signature")
            Next
        Catch ex As Exception
        End Try

        Dim CPUID As String
        Try
            Dim CPU As New ManagementObjectSearcher("SELECT * FROM Win32_Processor")

            ' "CPU" stays as the value when WMI returns no processor, an exception sets it to "",
            ' and with several processors the last ProcessorId wins.
            CPUID = "CPU"

            For Each quer As ManagementObject In CPU.Get
                CPUID = quer("ProcessorId")
            Next
        Catch ex As Exception
            CPUID = ""
        End Try


        Dim MACaddress As String = ""
        Try
            Dim strMacAddress As String = ""
            Dim objMC = GetObject("Winmgmts:").InstancesOf("Win32_NetworkAdapterConfiguration")
            For Each objItem As Object In objMC
                strMacAddress = strMacAddress & objItem.macaddress
            Next
            ' Keeps only the first 17 characters of all adapter MAC addresses joined together,
            ' which is one colon-separated address.
            MACaddress = Strings.Left(strMacAddress, 17) '有分隔符，长度17
        Catch ex As Exception
        End Try

        Dim xiaofeng As String = "wangcheng" & uint1
        Dim str As String = xiaofeng
        ' The machine string is the salt, then the disk signature in decimal, a fixed tag and the
        ' CPU id.
        str = str & Index & "PanEgg5.0besta" & CPUID

        Dim MachineKey As String = ""
        ' With the dashes removed the hash is 32 hex digits; Mid takes digits 7 to 23, so the
        ' machine code has 17 characters and no dashes.
        MachineKey = Mid(Replace(funcMD5(str), "-", ""), 7, 17)

        TKey.Text = MachineKey
        ' Three overlapping slices (characters 2–8, 7–16 and 10–16) are each turned into decimal
        ' byte lists and joined with no separator between them. For example "…_56" followed by
        ' "65_…" becomes "…_5665_…", which is part of the hashed input.
        KeyStr = JiaMi(Mid(MachineKey, 2, 7)) & "" & JiaMi(Mid(MachineKey, 7, 10)) & JiaMi(Mid(MachineKey, 10, 7))

    End Sub

    ''' <summary>
    ''' Encodes a string as its UTF-8 byte values in decimal, joined by "_". For example "A1"
    ''' becomes "65_49". An empty input makes Strings.Left get length -1, which throws; the handler
    ''' swallows it and "" is returned.
    ''' </summary>
    Public Function JiaMi(ByVal JM As String)
        Dim str_1 As String = ""
        Try
            Dim a1() As Byte, k As Integer

            a1 = System.Text.Encoding.UTF8.GetBytes(JM)

            For k = 0 To UBound(a1)
                str_1 = str_1 & a1(k) & "_"
            Next k

            ' Removes the trailing underscore added by the loop.
            str_1 = Strings.Left(str_1, Len(str_1) - 1)


        Catch ex As Exception
        End Try
        Return str_1
    End Function

    ''' <summary>
    ''' Reverses JiaMi: "65_49" becomes "A1". An element that is not a number from 0 to 255 throws
    ''' during the implicit Byte conversion, and the result is then "".
    ''' </summary>
    Function JieMi(ByVal JM As String)
        Dim str As String = ""
        Try
            Dim arr1() As Object = Split(JM, "_")
            Dim byteBuffer() As Byte
            Dim k As Integer
            ReDim Preserve byteBuffer(UBound(arr1))
            For k = 0 To UBound(arr1)
                byteBuffer(k) = arr1(k)
            Next k
            str = System.Text.Encoding.UTF8.GetString(byteBuffer)
        Catch ex As Exception
        End Try
        Return str
    End Function


    Private Sub BKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BKey.Click
        ' Recomputes the expected key so the comparison uses the current KeyStr and salts.
        CDKey()
        If TCDKey.Text = KCDKeyStr Then
            ' Saves the accepted key so that QiDong() finds a match on the next start.
            edit()
            LKey.Visible = False
            LCDKey.Visible = False
            TKey.Visible = False
            TCDKey.Visible = False
            BKey.Visible = False
            P1.Visible = False
            Panel1.Visible = False
            Panel2.Visible = False
            P1.Image = Image.FromFile("images/sys/good.png")
            ' Removes any earlier trial suffix first, so the title never carries both suffixes.
            Me.Label8.Text = Replace(Me.Label8.Text, "-试用版", "") & "-正式版"
            Me.Label10.Text = "您正在使用的是全能砸金蛋抽奖正式版。祝您使用愉快。"
            ZhuCeBool = True
            MsgBox("恭喜您注册成功，请尽情使用吧。")
        Else
            P1.Image = Image.FromFile("images/sys/delete.png")
            MsgBox("您输入的序列号有误，请联系我们解决。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & LianXi)
        End If
    End Sub

    ''' <summary>
    ''' Writes the typed key in JiaMi form to Q19 of row Q0=1, the value QiDong() decodes. This uses
    ''' one positional OLE DB parameter.
    ''' </summary>
    Public Sub edit()

        Dim conn As New OleDbConnection
        conn.ConnectionString = DB_CnStr()
        conn.Open()

        Dim comm As New OleDbCommand

        Dim s As String = "update qnbase set [q19]=? where [q0]=1"

        Dim cmd As New OleDbCommand(s, conn)
        cmd.Parameters.AddWithValue("?", JiaMi(TCDKey.Text))
        cmd.ExecuteNonQuery()

        conn.Close()
        conn = Nothing


    End Sub

    ''' <summary>
    ''' Password-protected Jet 4.0 Access file under images/sys beside the executable. ChuShiHua,
    ''' QiDong and edit each open their own connection with it.
    ''' </summary>
    Public Function DB_CnStr() As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "./images/sys/db.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
    End Function

    ''' <summary>
    ''' Each link label opens a fixed web page in the default browser.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("https://www.eggsoft-cn.example/about.htm")
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("https://www.eggsoft-cn.example/show.aspx?id=634")
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Process.Start("http://eggshop.example/")
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Process.Start("https://www.eggsoft-cn.example/")
    End Sub

    ''' <summary>
    ''' Opens the registration panel Panel2 only while unregistered, and hides the button that
    ''' opened it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ZhuCeBool = False Then
            Panel2.Visible = True
            Button3.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Closes the registration panel and brings back its opening button.
    ''' </summary>
    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Click
        Panel2.Visible = False
        Button3.Visible = True
    End Sub

    Private Sub ZuiXiaoHua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZuiXiaoHua.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Each hover or leave handler copies the file into a new Bitmap and disposes the loaded image
    ''' so the file is not kept locked. A missing file is ignored and the old image stays.
    ''' </summary>
    Private Sub ZuiXiaoHua_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZuiXiaoHua.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/zuixiao_bg.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.ZuiXiaoHua.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ZuiXiaoHua_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZuiXiaoHua.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/zuixiao.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.ZuiXiaoHua.BackgroundImage = B
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ZuiXiaoHua_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZuiXiaoHua.MouseUp

    End Sub

    Private Sub ZuiXiaoHua_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ZuiXiaoHua.Paint

    End Sub

    Private Sub GuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuanBi.Click
        Me.Close()
    End Sub

    Private Sub GuanBi_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuanBi.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/guanbi_bg.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.GuanBi.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GuanBi_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuanBi.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/guanbi.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.GuanBi.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' State for dragging the borderless form. oPointClicked is the cursor offset inside the form
    ''' when the button went down.
    ''' </summary>
    Dim oOriginalRegion As Region = Nothing
    Dim bFormDragging As Boolean = False
    Dim oPointClicked As Point
    Dim Pb_Boole As Boolean = False
    ''' <summary>
    ''' New location = cursor screen position − click offset. A click at (10,5) with the cursor now
    ''' at screen (300,200) moves the form to (290,195).
    ''' </summary>
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Me.bFormDragging Then
            Dim pPoint As Point = Me.PointToScreen(New Point(e.X, e.Y))
            pPoint.Offset(Me.oPointClicked.X * -1, Me.oPointClicked.Y * -1)
            Me.Location = pPoint
        End If
    End Sub
    ''' <summary>
    ''' Wired in the constructor with AddHandler instead of Handles. Starts dragging at any
    ''' mouse-down on the form surface itself.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.bFormDragging = True
        Me.oPointClicked = New Point(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Releasing the button ends dragging, so later moves no longer relocate the form.
    ''' </summary>
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.bFormDragging = False
    End Sub

    ''' <summary>
    ''' Opens Form4 with its settings title. While unregistered, every click of Pa, Pb, Pc or Pd
    ''' adds to the shared JSQInt; from the fifth click on, the registration panel is forced open.
    ''' </summary>
    Private Sub Pa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pa.Click
        My.Forms.Form4.LTit.Text = "登录抽奖设置"
        My.Forms.Form4.Show()

        If ZhuCeBool = False Then
            JSQInt = JSQInt + 1
            If JSQInt >= 5 Then
                Panel2.Visible = True
                Me.Button3.Visible = False
            End If
        End If
    End Sub

    Private Sub Pa_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pa.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/a2.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pa.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Pa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pa.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/a1.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pa.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens Form3 and counts toward the same shared trial counter as the other menu buttons.
    ''' </summary>
    Private Sub Pb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pb.Click
        My.Forms.Form3.Show()
        If ZhuCeBool = False Then
            JSQInt = JSQInt + 1
            If JSQInt >= 5 Then
                Panel2.Visible = True
                Me.Button3.Visible = False
            End If
        End If
    End Sub

    Private Sub Pb_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pb.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/b2.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pb.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Pb_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pb.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/b1.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pb.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens Form7 and counts toward the shared trial counter.
    ''' </summary>
    Private Sub Pc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pc.Click
        My.Forms.Form7.Show()
        If ZhuCeBool = False Then
            JSQInt = JSQInt + 1
            If JSQInt >= 5 Then
                Panel2.Visible = True
                Me.Button3.Visible = False
            End If
        End If
    End Sub

    Private Sub Pc_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pc.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/c2.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pc.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Pc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pc.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/c1.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pc.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reuses Form4 with a different title for viewing draw data, and counts toward the shared
    ''' trial counter.
    ''' </summary>
    Private Sub Pd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pd.Click
        My.Forms.Form4.LTit.Text = "登录查看抽奖数据"
        My.Forms.Form4.Show()
        If ZhuCeBool = False Then
            JSQInt = JSQInt + 1
            If JSQInt >= 5 Then
                Panel2.Visible = True
                Me.Button3.Visible = False
            End If
        End If
    End Sub

    Private Sub Pd_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pd.MouseHover
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/d2.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pd.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Pd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pd.MouseLeave
        Try
            Dim B As Bitmap
            Dim Img As Image
            Img = Image.FromFile(Application.StartupPath & "/images/sys/d1.png")
            B = New Bitmap(Img)
            Img.Dispose()
            Me.Pd.BackgroundImage = B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicking Label1 opens Form8.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        My.Forms.Form8.Show()
    End Sub
End Class
