Imports System.IO

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

#Region "窗口"
    Private Sub GuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuanBi.Click
        Me.Close()
    End Sub

    Private Sub ZuiXiaoHua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZuiXiaoHua.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub TuBiao_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuanBi.MouseHover, ZuiXiaoHua.MouseHover
        HuanTu(sender, "_bg.png")
    End Sub

    Private Sub TuBiao_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GuanBi.MouseLeave, ZuiXiaoHua.MouseLeave
        HuanTu(sender, ".png")
    End Sub

    ''' <summary>
    ''' Shows images/sys/guanbi*.png or zuixiao*.png on the panel, as Form1 does. A missing file leaves the old
    ''' picture.
    ''' </summary>
    Private Sub HuanTu(ByVal Kj As Panel, ByVal HouZhui As String)
        Try
            Dim Img As Image = Image.FromFile(Application.StartupPath & "/images/sys/" & If(Kj Is GuanBi, "guanbi", "zuixiao") & HouZhui)
            Kj.BackgroundImage = New Bitmap(Img)
            Img.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Me.bFormDragging = True
        Me.oPointClicked = New Point(e.X, e.Y)
    End Sub

    Private Sub Form2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Me.bFormDragging Then
            Dim pPoint As Point = Me.PointToScreen(New Point(e.X, e.Y))
            pPoint.Offset(Me.oPointClicked.X * -1, Me.oPointClicked.Y * -1)
            Me.Location = pPoint
        End If
    End Sub

    Private Sub Form2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Me.bFormDragging = False
    End Sub
#End Region

#Region "设置"
    ''' <summary>Saves a number box to q + the number in its name, normalised as T4_TextChanged does.</summary>
    Private Sub ShuZi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T14.TextChanged, T15.TextChanged, T23.TextChanged, T24.TextChanged, T28.TextChanged, T29.TextChanged, T33.TextChanged, T37.TextChanged, T38.TextChanged, T39.TextChanged, T40.TextChanged, T41.TextChanged, T42.TextChanged, T43.TextChanged, T47.TextChanged, T48.TextChanged, T50.TextChanged, T51.TextChanged, T53.TextChanged
        If isFirstPostBack Then
            Dim Kj As TextBox = sender
            Dim STR3 As String = Kj.Text
            If IsNumeric(STR3) AndAlso Math.Abs(CDbl(STR3)) <= Integer.MaxValue Then STR3 = CInt(STR3) Else STR3 = ""
            ' Writing back raises TextChanged again when the text differs; the nested call saves the same value.
            Kj.Text = STR3
            EditTextSub(Kj.Text, "q" & Mid(Kj.Name, 2), 1)
        End If
    End Sub

    Private Sub T138_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T138.ValueChanged
        If isFirstPostBack = False Then Exit Sub
        If T138.Value <= 0 Then T138.Value = 1
        EditTextSub(T138.Value, "q138", 1)
    End Sub

    ''' <summary>Saves a text box to q + the number in its name, exactly as typed.</summary>
    Private Sub WenZi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T12.TextChanged, T20.TextChanged, T25.TextChanged, T32.TextChanged, T35.TextChanged, T44.TextChanged
        If isFirstPostBack Then EditTextSub(sender.Text, "q" & Mid(sender.Name, 2), 1)
    End Sub

    ''' <summary>Saves a check box to q + the number in its name: checked as "0", unchecked as "1".</summary>
    Private Sub KaiGuan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T13.CheckedChanged, T22.CheckedChanged, T27.CheckedChanged, T30.CheckedChanged, T31.CheckedChanged, T34.CheckedChanged, T36.CheckedChanged, T45.CheckedChanged, T46.CheckedChanged, T129.CheckedChanged, T130.CheckedChanged
        If isFirstPostBack = False Then Exit Sub
        Dim Kj As CheckBox = sender
        If Kj.Checked = True Then
            EditTextSub("0", "q" & Mid(Kj.Name, 2), 1)
        Else
            EditTextSub("1", "q" & Mid(Kj.Name, 2), 1)
        End If
        ' T42 and T43 are used only while T13 is unchecked, as Form2_Load sets them.
        If Kj Is T13 Then
            T42.Enabled = Not T13.Checked
            T43.Enabled = Not T13.Checked
        End If
    End Sub

    ''' <summary>
    ''' Saves a list to q + the number in its name. A change of T16 also refreshes the prize rows, during the
    ''' load too, because ShowJX builds them before Form2_Load sets T16.
    ''' </summary>
    Private Sub LieBiao_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T9.SelectedIndexChanged, T139.SelectedIndexChanged, T144.SelectedIndexChanged, T16.SelectedIndexChanged
        If isFirstPostBack Then EditTextSub(sender.Text, "q" & Mid(sender.Name, 2), 1)
        If sender Is T16 Then ShowJXGL()
    End Sub

    ''' <summary>
    ''' Picks a font and colour as T90_Click does and saves them in its format: B8, B21 and B26 to q8, q21 and q26,
    ''' SRnd and SRne to row n of shuru, column QD or QE.
    ''' </summary>
    Private Sub ZiTi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B8.Click, B21.Click, B26.Click, SR1d.Click, SR2d.Click, SR3d.Click, SR4d.Click, SR5d.Click, SR1e.Click, SR2e.Click, SR3e.Click, SR4e.Click, SR5e.Click
        Try
            Dim Kj As Button = sender
            FontDialog1.Font = Kj.Font
            FontDialog1.Color = Kj.ForeColor
            FontDialog1.ShowDialog()
            Kj.Font = FontDialog1.Font
            Kj.ForeColor = FontDialog1.Color
            If Strings.Left(Kj.Name, 2) = "SR" Then
                GengXinLie("shuru", "Q" & UCase(Strings.Right(Kj.Name, 1)), ZiTiStr(FontDialog1.Font, FontDialog1.Color), Mid(Kj.Name, 3, 1))
            Else
                EditTextSub(ZiTiStr(FontDialog1.Font, FontDialog1.Color), "q" & Mid(Kj.Name, 2), 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Picks the image for Button2 and stores its path in q49, as Button3_Click does for q52.</summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "All Image Files|*.bmp;*.gif;*.jpeg;*.jpg;*.png"
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName <> "" Then
                Dim tsName As String = XiangDuiLuJing(OpenFileDialog1.FileName)
                ' A file from elsewhere is shrunk by GetMinPic1 and saved into images, as Button3_Click does.
                If tsName = OpenFileDialog1.FileName Then
                    Dim YuanTu As Image = Image.FromFile(tsName)
                    Pzz = GetMinPic1(YuanTu)
                    Pzz.Save(Application.StartupPath & "/images/" & Path.GetFileName(tsName))
                    Pzz.Dispose()
                    YuanTu.Dispose()
                    Pzz = Nothing
                    tsName = "images/" & Path.GetFileName(tsName)
                End If
                EditTextSub(tsName, "q49", 1)
                Try
                    Dim img As Image = Image.FromFile(Application.StartupPath & "/" & tsName)
                    Button2.Image = New Bitmap(img, Button2.Width - 2, Button2.Height - 2)
                    img.Dispose()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

    ''' <summary>Picks the rolling music and stores its path in q109, as Button13_Click does for q108.</summary>
    Private Sub B4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B4.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "Wav　文件(*.wav)|*.wav"
            OpenFileDialog1.ShowDialog()
            If OpenFileDialog1.FileName = "" Then Exit Sub
            Dim T As String = XiangDuiLuJing(OpenFileDialog1.FileName)
            ' A file from elsewhere is copied into the sound folder.
            If T = OpenFileDialog1.FileName Then
                File.Copy(T, Application.StartupPath & "/sound/" & Path.GetFileName(T), True)
                T = "sound/" & Path.GetFileName(T)
            End If
            EditTextSub(T, "q109", 1)
            PlayFile(T)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "请关闭抽奖界面后重试。" & vbCrLf & vbCrLf & LianXi)
        End Try
    End Sub

    ''' <summary>
    ''' Shows, while checked, the 上距/左距 boxes the designer hides and the prize picture and name block of the
    ''' main area, and hides them again when unchecked.
    ''' </summary>
    Private Sub GJSetBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GJSetBox1.CheckedChanged
        For Each Kj As Control In New Control() {L23, T23, L24, T24, L28, T28, L29, T29, Label7, T12, L61, T61, L62, T62, L125, T125, L126, T126,
                                                  L50, T50, L51, T51, L55, T55, L56, T56, L65, T65, L66, T66, L70, T70, L71, T71,
                                                  L40, T40, L41, T41, L80, T80, L81, T81, L86, T86, L87, T87, L91, T91, L92, T92, L95, T95, L96, T96, L101, T101, L102, T102,
                                                  Label2, T129, T9, Label3, T4, Label4, T5, L6, T6, L7, T7,
                                                  Label11, T130, B8, T139, L131, T131, L132, T132}
            Kj.Visible = GJSetBox1.Checked
        Next
    End Sub
#End Region

End Class
