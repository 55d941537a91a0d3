Imports System.Data.OleDb

''' <summary>
''' 提交数据：the participants' data form that Form2's 互动设置 tab sets up. Form3 opens it with ShowDialog when Q27 =
''' '0' and the current participant has no smash left. Accepted data goes to Form3.ShuRu and gives Q33 smashes.
''' </summary>
Public Class Form9
    Dim KuangArr(4) As TextBox '内容框，下标 0..4 = shuru 行 1..5（SR1..SR5），未显示的行为 Nothing
    Dim MingArr(4) As String '标签文字 QA
    Dim LeiXingArr(4) As String '类型 QC：手机、身份证、文本、公式
    Dim ChongFuArr(4) As Boolean '允许重复（True 不查 zhongjiang）
    Dim ShunXuList As New List(Of Integer) '显示的行，按 QB 顺序
    Dim KongJianList As New List(Of Control) '上次显示时建的标签和内容框
    Dim CiShu As String 'Q33 每人参加抽奖次数

    ''' <summary>
    ''' A dialog closed by Close is only hidden, and My.Forms keeps the same instance, whose Load runs once. So the form
    ''' is built from the database each time it becomes visible, which also starts every box empty.
    ''' </summary>
    Private Sub Form9_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ChuShiHua()
        End If
    End Sub

    Sub ChuShiHua()
        For Each Kj As Control In KongJianList
            Kj.Dispose()
        Next
        KongJianList.Clear()
        ShunXuList.Clear()
        For i = 0 To 4
            KuangArr(i) = Nothing
        Next

        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()

        ' 每行：标签在 QG / QF，内容框紧跟标签右边；上距或左距为空时放在上一行下面，隔开本行的间距 QJ。
        Dim XiaBian As Integer = 0, ZuoBian As Integer = 0
        Dim cmd As New OleDbCommand("select * from shuru where Q1='0' order by QB", conn)
        Dim oldr As OleDbDataReader = cmd.ExecuteReader
        Do While oldr.Read
            Dim i As Integer = oldr("Q0") - 1
            Dim Lb As New Label
            Lb.AutoSize = True
            Lb.BackColor = Color.Transparent
            Lb.Text = oldr("QA") & ""
            ' An empty font string keeps the form's font rather than SheZiTi's 42-point default.
            If oldr("QD") & "" <> "" Then ZiTi.SheZiTi(Lb, oldr("QD"))
            Dim Tb As New TextBox
            If oldr("QE") & "" <> "" Then ZiTi.SheZiTi(Tb, oldr("QE"))
            Tb.AutoSize = False
            Tb.Size = New Size(Form3.WeiZhi(oldr("QH") & "", Tb.Width), Form3.WeiZhi(oldr("QI") & "", Tb.Height))
            Dim Shang As Integer = Form3.WeiZhi(oldr("QF") & "", XiaBian + Form3.WeiZhi(oldr("QJ") & "", 0))
            ZuoBian = Form3.WeiZhi(oldr("QG") & "", ZuoBian)
            Me.Controls.Add(Lb)
            Me.Controls.Add(Tb)
            Lb.Location = New Point(ZuoBian, Shang)
            Tb.Location = New Point(Lb.Right, Shang)
            XiaBian = Shang + Math.Max(Lb.Height, Tb.Height)

            KongJianList.Add(Lb)
            KongJianList.Add(Tb)
            KuangArr(i) = Tb
            MingArr(i) = Lb.Text
            LeiXingArr(i) = oldr("QC") & ""
            ShunXuList.Add(i)
        Loop
        oldr.Close()
        conn.Close()
        conn = Nothing

        Dim Q() As String = Form3.DuQnbase()
        If Q(45) = "0" Then
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Text = Q(32)
        Else
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        End If

        ' Full screen, as Form3's, covers the screen Form3 runs on; Q50 / Q51 are measured from that screen, and an
        ' empty one centres the form on it.
        Dim Ping As Rectangle = Screen.FromControl(My.Forms.Form3).Bounds
        If Q(46) = "0" Then
            Me.Bounds = Ping
        Else
            Me.Size = New Size(Form3.WeiZhi(Q(47), 500), Form3.WeiZhi(Q(48), 400))
            Me.Left = Ping.Left + Form3.WeiZhi(Q(51), (Ping.Width - Me.Width) \ 2)
            Me.Top = Ping.Top + Form3.WeiZhi(Q(50), (Ping.Height - Me.Height) \ 2)
        End If
        Me.BackgroundImage = Form3.DuTu(Q(49))
        Me.BackgroundImageLayout = Form3.BuJu(Q(98))

        ' 按钮：有图片时只显示图片；位置为空时确定按钮放在最后一行下面，关闭按钮在它右边。
        BQueDing.BackgroundImage = Form3.DuTu(Q(52))
        BQueDing.Text = If(BQueDing.BackgroundImage Is Nothing, "确定", "")
        BQueDing.Size = New Size(Form3.WeiZhi(Q(53), BQueDing.Width), Form3.WeiZhi(Q(54), BQueDing.Height))
        BQueDing.Top = Form3.WeiZhi(Q(55), XiaBian + 20)
        BQueDing.Left = Form3.WeiZhi(Q(56), ZuoBian)

        BGuanBi.Visible = (Q(72) = "0")
        BGuanBi.BackgroundImage = Form3.DuTu(Q(67))
        BGuanBi.Text = If(BGuanBi.BackgroundImage Is Nothing, "关闭", "")
        BGuanBi.Size = New Size(Form3.WeiZhi(Q(68), BGuanBi.Width), Form3.WeiZhi(Q(69), BGuanBi.Height))
        BGuanBi.Top = Form3.WeiZhi(Q(70), BQueDing.Top)
        BGuanBi.Left = Form3.WeiZhi(Q(71), BQueDing.Right + 20)

        ' 允许重复 boxes: T105 for SR1, T30 for SR2, T31 for SR3, T104 for SR4. SR5 has none and is never checked.
        ChongFuArr(0) = (Q(105) = "0")
        ChongFuArr(1) = (Q(30) = "0")
        ChongFuArr(2) = (Q(31) = "0")
        ChongFuArr(3) = (Q(104) = "0")
        ChongFuArr(4) = True
        CiShu = Q(33)

        If ShunXuList.Count > 0 Then Me.ActiveControl = KuangArr(ShunXuList(0))
    End Sub

    ''' <summary>
    ''' Checks the rows in their shown order and stops at the first refusal with a message naming the field. Valid
    ''' data goes to Form3 (values by shuru row, "" for rows not shown) with Q33 smashes, 1 when Q33 is empty.
    ''' </summary>
    Private Sub BQueDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQueDing.Click
        Dim conn As New OleDbConnection
        conn.ConnectionString = My.Forms.Form1.DB_CnStr()
        conn.Open()
        For Each i As Integer In ShunXuList
            Dim Zhi As String = Trim(KuangArr(i).Text)
            Dim CuoWu As String = ""
            Select Case LeiXingArr(i)
                Case "手机"
                    If Not (Zhi Like "###########") Then CuoWu = "必须是11位数字。"
                Case "身份证"
                    If Not (Zhi Like "##############[0-9X]" Or Zhi Like "#################[0-9X]") Then
                        CuoWu = "必须是15位或18位数字（最后一位可以是X）。"
                    End If
                Case Else
                    If Zhi = "" Then CuoWu = "不能为空。"
            End Select
            ' zhongjiang Q4 … Q8 hold SR1 … SR5.
            If CuoWu = "" And Not ChongFuArr(i) Then
                Dim cmd As New OleDbCommand("select * from zhongjiang where [Q" & (i + 4) & "]=?", conn)
                cmd.Parameters.AddWithValue("?", Zhi)
                Dim oldr As OleDbDataReader = cmd.ExecuteReader
                If oldr.Read Then CuoWu = " " & Zhi & " 已经参与过抽奖，不能重复提交。"
                oldr.Close()
            End If
            If CuoWu <> "" Then
                conn.Close()
                conn = Nothing
                MsgBox(MingArr(i) & CuoWu)
                KuangArr(i).Focus()
                Exit Sub
            End If
        Next
        conn.Close()
        conn = Nothing

        For i = 0 To 4
            If KuangArr(i) Is Nothing Then
                My.Forms.Form3.ShuRu(i) = ""
            Else
                My.Forms.Form3.ShuRu(i) = Trim(KuangArr(i).Text)
            End If
        Next
        My.Forms.Form3.ShengYu = Form3.WeiZhi(CiShu, 1)
        My.Forms.Form3.XianShiShengYu()
        Me.Close()
    End Sub

    Private Sub BGuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BGuanBi.Click
        Me.Close()
    End Sub
End Class
