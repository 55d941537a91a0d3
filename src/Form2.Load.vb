Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the settings screen from the single stored settings row. ShowJX, ShowEgg and shuru run
    ''' first, so any value they put into a control is overwritten below wherever the row has a
    ''' column for that control. An exception outside the Try blocks leaves this method before
    ''' isFirstPostBack is set back to True.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ShowJX, ShowEgg and shuru each open and close their own connection before Cn below is
        ' opened. ShowEgg also writes each egg's row number to q2 while it builds the rows. shuru
        ' ends by setting isFirstPostBack to True, and the assignment after these calls turns it
        ' back to False.
        ShowJX()
        ShowEgg()
        shuru()
        ' Cleared before any stored value is written and set again only at the last line, so it
        ' reads False during every control change made by this load.
        isFirstPostBack = False
        ' LianXi is the text that JDTu_click and DaoRu append to their error messages; it is
        ' assigned again on every load.
        LianXi = "技术支持QQ：100000001 手机：10000000000、10000000001 固话：000-00000000" & vbCrLf & "网站：www.vendor.example 网店：shop.vendor.example "
        ' Setting Parent to Nothing takes the page out of its TabControl and hides the tab. The
        ' page and its controls still exist and can still be written to below.
        TabPage4.Parent = Nothing

        ' Reset to False on every load.
        KuaiJieJianBoolean = False

        ' Me.Height and Me.Width are the outer window size, with the title bar and borders
        ' included. The "/" gives a Double that is rounded half to even when stored in Top or
        ' Left. For example, a 600-pixel form and a 301-pixel panel give 149.5, which is stored as
        ' 150.
        Panel3.Top = (Me.Height - Panel3.Height) / 2
        Panel3.Left = (Me.Width - Panel3.Width) / 2
        ' Panel6 is centred the same way. Button15 shows it and a click on Panel9 hides it.
        Panel6.Top = (Me.Height - Panel6.Height) / 2
        Panel6.Left = (Me.Width - Panel6.Width) / 2

        Dim Cn As New OleDb.OleDbConnection
        ' Every database method of this form takes its connection string from DB_CnStr.
        Cn.ConnectionString = DB_CnStr()
        ' A failure to open is not caught here and ends the load before any control is filled from
        ' the database.
        Cn.Open()
        Dim Cm As OleDb.OleDbCommand
        ' Only the row with Q0=1 is used. If several rows match, only the first one returned is
        ' read.
        Cm = New OleDb.OleDbCommand("select * from qnbase where Q0=1", Cn)
        Dim qd As OleDb.OleDbDataReader
        ' The reader stays open until the end of the method. Each qd("Qn") below looks the column
        ' up by name, and a name the table lacks throws IndexOutOfRangeException. That exception
        ' ends the load unless it happens inside one of the six font Try blocks, where it is
        ' swallowed.
        qd = Cm.ExecuteReader

        ' With no matching row, every control keeps what the designer or the three calls above
        ' gave it.
        If qd.Read Then

            ' Only "1" selects T107a. NULL or any other value selects T107b.
            If IsDBNull(qd("Q107")) Then
                T107b.Checked = True
            Else
                ' The comparison is late-bound. A text column must hold exactly "1", so "01" does
                ' not match. A numeric column holding 1 does match, because "1" is then converted
                ' to a number.
                If qd("Q107") = "1" Then
                    T107a.Checked = True
                Else
                    T107b.Checked = True
                End If
            End If

            '第四组数据
            If IsDBNull(qd("Q1")) Then

            Else
                ' A NULL Q1 leaves Button1's image untouched.
                Try
                    ' The stored value is a path relative to the program folder, joined with "/".
                    ' Any failure here is swallowed and leaves Button1's image as it was. That
                    ' covers a missing file, an unreadable image, or a button 2 pixels wide or
                    ' less.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q1"))
                    ' The copy is 2 pixels smaller than the button in each direction, leaving a
                    ' 1-pixel margin per side. A 100×40 button gets a 98×38 image, and the file's
                    ' aspect ratio is not kept.
                    Dim oBitmap As New Bitmap(oImage, Button1.Width - 2, Button1.Height - 2)
                    ' Image.FromFile keeps the file locked until the image is disposed. The button
                    ' holds only the scaled copy, so disposing here frees the file while the form
                    ' stays open.
                    oImage.Dispose()
                    ' The button gets only the scaled copy, so it never refers to the file-backed
                    ' image disposed just above.
                    Button1.Image = oBitmap
                Catch ex As Exception

                End Try

            End If

            ' NULL clears the text box rather than keeping its designer text. The same holds for
            ' the plain text fields further down.
            If IsDBNull(qd("Q2")) Then
                T2.Text = ""
            Else
                ' The assignment is late-bound, so a numeric column shows as its string form: 15
                ' becomes "15".
                T2.Text = qd("Q2")
            End If

            If IsDBNull(qd("Q9")) Then
                T9.Text = ""
            Else
                T9.Text = qd("Q9")
            End If


            ' Switches are stored inverted: "0" means checked, and NULL or any other value means
            ' unchecked. The same rule applies to every checkbox below except T13.
            If IsDBNull(qd("Q129")) Then
                T129.Checked = False
            Else
                ' A numeric 0 also counts as checked, since the comparison converts "0" to a
                ' number. Text such as "00" does not, because two strings are compared as text.
                If qd("Q129") = "0" Then
                    T129.Checked = True

                Else
                    T129.Checked = False

                End If
            End If

            If IsDBNull(qd("Q130")) Then
                T130.Checked = False
            Else
                If qd("Q130") = "0" Then
                    T130.Checked = True

                Else
                    T130.Checked = False
                End If
            End If

            If IsDBNull(qd("Q131")) Then
                T131.Text = ""
            Else
                T131.Text = qd("Q131")
            End If

            If IsDBNull(qd("Q132")) Then
                T132.Text = ""
            Else
                T132.Text = qd("Q132")
            End If

            ' NULL and empty text both fall back to 70. Any other value goes through CInt, which
            ' rounds halves to even, so "70.5" becomes 70. CInt throws on non-numeric text, and
            ' that exception is not caught here, so it ends the load.
            If IsDBNull(qd("Q133")) Then
                T133.Value = 70
            Else
                ' Only exactly empty text takes the fallback. A value of blanks such as " " is not
                ' empty, reaches CInt and throws.
                If qd("Q133") = "" Then
                    T133.Value = 70
                Else
                    ' For example, "85" gives 85 and "85.5" gives 86.
                    T133.Value = CInt(qd("Q133"))
                End If
            End If

            ' Same rule as Q133, with a fallback of 400.
            If IsDBNull(qd("Q138")) Then
                T138.Value = 400
            Else
                If qd("Q138") = "" Then
                    T138.Value = 400
                Else
                    ' For example, "401.5" gives 402 and "400.5" gives 400.
                    T138.Value = CInt(qd("Q138"))
                End If
            End If

            If IsDBNull(qd("Q134")) Then
                T134.Text = ""
            Else
                ' This empty-string branch gives the same result as the assignment in the Else,
                ' because "" would be assigned either way. The same holds for Q135 and Q136.
                If qd("Q134") = "" Then
                    T134.Text = ""
                Else
                    T134.Text = qd("Q134")
                End If
            End If


            If IsDBNull(qd("Q135")) Then
                T135.Text = ""
            Else
                If qd("Q135") = "" Then
                    T135.Text = ""
                Else
                    T135.Text = qd("Q135")
                End If
            End If

            If IsDBNull(qd("Q136")) Then
                T136.Text = ""
            Else
                If qd("Q136") = "" Then
                    T136.Text = ""
                Else
                    T136.Text = qd("Q136")
                End If
            End If

            If IsDBNull(qd("Q4")) Then
                T4.Text = ""
            Else
                T4.Text = qd("Q4")
            End If

            If IsDBNull(qd("Q5")) Then
                T5.Text = ""
            Else
                T5.Text = qd("Q5")
            End If

            If IsDBNull(qd("Q6")) Then
                T6.Text = ""
            Else
                T6.Text = qd("Q6")
            End If

            If IsDBNull(qd("Q7")) Then
                T7.Text = ""
            Else
                T7.Text = qd("Q7")
            End If

            If IsDBNull(qd("Q139")) Then
                T139.Text = ""
            Else
                T139.Text = qd("Q139")
            End If

            If IsDBNull(qd("Q12")) Then
                T12.Text = ""
            Else
                T12.Text = qd("Q12")
            End If

            ' NULL checks T13 but leaves T42 and T43 enabled or disabled as they already were.
            ' Only a stored value sets them: "0" disables both, and anything else enables both.
            If IsDBNull(qd("Q13")) Then
                ' T13 is checked both for NULL and for "0", so only a stored value other than "0"
                ' leaves it unchecked.
                T13.Checked = True
            Else
                If qd("Q13") = "0" Then
                    T13.Checked = True
                    ' T42 and T43 follow T13 and are disabled while a stored "0" checks it.
                    T42.Enabled = False
                    T43.Enabled = False
                Else
                    T13.Checked = False
                    T42.Enabled = True
                    T43.Enabled = True
                End If
            End If

            If IsDBNull(qd("Q14")) Then
                T14.Text = ""
            Else
                T14.Text = qd("Q14")
            End If

            If IsDBNull(qd("Q15")) Then
                T15.Text = ""
            Else
                T15.Text = qd("Q15")
            End If

            If IsDBNull(qd("Q16")) Then
                T16.Text = ""
            Else
                T16.Text = qd("Q16")
            End If

            ' This is the only text field with a non-empty fallback for NULL.
            If IsDBNull(qd("Q144")) Then
                ' Empty text is not replaced: only a NULL Q144 gives 全部, and "" leaves the box
                ' empty.
                T144.Text = "全部"
            Else
                T144.Text = qd("Q144")
            End If

            If IsDBNull(qd("Q20")) Then
                T20.Text = ""
            Else
                T20.Text = qd("Q20")
            End If

            ' Q21 holds ten comma-separated fields in this order: colour, font family, size,
            ' GraphicsUnit number, character set, vertical-font flag, then the bold, italic,
            ' underline and strikeout flags. NULL or empty text gives black 宋体 42-point bold
            ' instead.
            Try
                ' Q21 is read several times in this block, each time as a fresh lookup by name.
                ' The reader was opened without SequentialAccess, so a column may be read more
                ' than once.
                If IsDBNull(qd("Q21")) Then
                    B21.ForeColor = Color.Black
                    B21.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    ' The label QQ2 sits right after End Try, so this jump lands where execution
                    ' would arrive anyway.
                    GoTo QQ2
                Else
                    ' A value of only spaces is not empty. It goes on to Split, yields a single
                    ' field and fails at the indexing, which leaves B21 unchanged.
                    If qd("Q21") = "" Then
                        B21.ForeColor = Color.Black
                        B21.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ2
                    Else
                        ' With fewer than ten fields, the indexing throws before anything is
                        ' assigned, so the catch below leaves B21 unchanged. Fields after the
                        ' tenth are ignored.
                        Dim ZiDuan() As Object = Split(qd("Q21"), ",")

                        ' Split does not trim, so each field is used exactly as written between
                        ' the commas, spaces included.
                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        ' ShuPai is converted to Boolean when the Font is built. Any number other
                        ' than 0 gives True, "True" and "False" are also accepted, and other text
                        ' throws into the catch.
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)

                        ' FromHtml accepts "#RRGGBB" and named colours. The colour is applied
                        ' before the font is built. A family that is not installed, a bad size or
                        ' a bad flag therefore leaves the new colour with the old font.
                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        ' An empty first field makes FromHtml return Color.Empty. Assigning Empty
                        ' to ForeColor makes B21 take its parent's colour again.
                        B21.ForeColor = Yses1

                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        ' The style starts as Regular and each set flag below ORs in one more bit.
                        ' For example, "1,1,0,0" in the last four fields gives Bold Or Italic.
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        ' Each flag is compared as a number, so "1" and "1.0" both count and any
                        ' other number does not. Non-numeric text throws into the catch below.
                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        ' The text converts to the GraphicsUnit enum: 3 is Point, 2 is Pixel and 0
                        ' is World.
                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        ' ZiFuJi becomes the character-set byte and ShuPai the vertical-font Boolean,
                        ' where "0" gives False. For example, "#FF0000,Arial,20,3,134,0,1,0,0,0"
                        ' gives red Arial 20-point bold, with the same character-set value the
                        ' defaults use.
                        B21.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try


QQ2:        If IsDBNull(qd("Q22")) Then
                T22.Checked = False
            Else
                If qd("Q22") = "0" Then
                    T22.Checked = True
                Else
                    T22.Checked = False
                End If
            End If

            If IsDBNull(qd("Q23")) Then
                T23.Text = ""
            Else
                T23.Text = qd("Q23")
            End If

            If IsDBNull(qd("Q24")) Then
                T24.Text = ""
            Else
                T24.Text = qd("Q24")
            End If

            If IsDBNull(qd("Q25")) Then
                T25.Text = ""
            Else
                T25.Text = qd("Q25")
            End If

            ' Same ten-field format, fallback and failure rules as Q21, applied to B8.
            Try
                ' For example, "#000080,宋体,30,3,134,0,1.0,0,0,0" gives a 30-point bold font,
                ' because "1.0" equals 1 as a number.
                If IsDBNull(qd("Q8")) Then
                    B8.ForeColor = Color.Black
                    B8.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    GoTo QQ3
                Else
                    If qd("Q8") = "" Then
                        B8.ForeColor = Color.Black
                        B8.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ3
                    Else
                        Dim ZiDuan() As Object = Split(qd("Q8"), ",")

                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)

                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        B8.ForeColor = Yses1

                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        ' Unit 1, GraphicsUnit.Display, is refused by the Font constructor. Such a
                        ' value therefore ends in the catch with only the colour applied.
                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        ' DaXiao is converted to a Single, so "10.5" gives a font of 10.5 units.
                        B8.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try

' The Q8 block's GoTo jumps land here, directly after its End Try, so the jump changes only the
' route taken.
QQ3:
            '第四组
            Try
                ' Same ten-field format, fallback and failure rules as Q21, applied to B26.
                If IsDBNull(qd("Q26")) Then
                    B26.ForeColor = Color.Black
                    B26.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    GoTo QQ4
                Else
                    If qd("Q26") = "" Then
                        B26.ForeColor = Color.Black
                        B26.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ4
                    Else
                        Dim ZiDuan() As Object = Split(qd("Q26"), ",")

                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)


                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        B26.ForeColor = Yses1


                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        ' For example, "Blue,Arial,28,3,1,0,0,0,1,0" sets the colour by name and
                        ' gives 28-point underlined Arial.
                        B26.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try

QQ4:        If IsDBNull(qd("Q27")) Then
                T27.Checked = False
            Else
                If qd("Q27") = "0" Then
                    T27.Checked = True
                Else
                    T27.Checked = False
                End If
            End If

            If IsDBNull(qd("Q28")) Then
                T28.Text = ""
            Else
                T28.Text = qd("Q28")
            End If

            If IsDBNull(qd("Q29")) Then
                T29.Text = ""
            Else
                T29.Text = qd("Q29")
            End If

            If IsDBNull(qd("Q30")) Then
                T30.Checked = False
            Else
                If qd("Q30") = "0" Then
                    T30.Checked = True
                Else
                    T30.Checked = False
                End If
            End If

            If IsDBNull(qd("Q31")) Then
                T31.Checked = False
            Else
                If qd("Q31") = "0" Then
                    T31.Checked = True
                Else
                    T31.Checked = False
                End If
            End If

            If IsDBNull(qd("Q104")) Then
                T104.Checked = False
            Else
                If qd("Q104") = "0" Then
                    T104.Checked = True
                Else
                    T104.Checked = False
                End If
            End If

            If IsDBNull(qd("Q105")) Then
                T105.Checked = False
            Else
                If qd("Q105") = "0" Then
                    T105.Checked = True
                Else
                    T105.Checked = False
                End If
            End If


            If IsDBNull(qd("Q32")) Then
                T32.Text = ""
            Else
                T32.Text = qd("Q32")
            End If

            If IsDBNull(qd("Q33")) Then
                T33.Text = ""
            Else
                T33.Text = qd("Q33")
            End If

            If IsDBNull(qd("Q34")) Then
                T34.Checked = False
            Else
                If qd("Q34") = "0" Then
                    T34.Checked = True
                Else
                    T34.Checked = False
                End If
            End If

            If IsDBNull(qd("Q35")) Then
                T35.Text = ""
            Else
                T35.Text = qd("Q35")
            End If

            If IsDBNull(qd("Q36")) Then
                T36.Checked = False
            Else
                If qd("Q36") = "0" Then
                    T36.Checked = True
                Else
                    T36.Checked = False
                End If
            End If

            If IsDBNull(qd("Q37")) Then
                T37.Text = ""
            Else
                T37.Text = qd("Q37")
            End If

            If IsDBNull(qd("Q38")) Then
                T38.Text = ""
            Else
                T38.Text = qd("Q38")
            End If

            If IsDBNull(qd("Q39")) Then
                T39.Text = ""
            Else
                T39.Text = qd("Q39")
            End If

            If IsDBNull(qd("Q40")) Then
                T40.Text = ""
            Else
                T40.Text = qd("Q40")
            End If

            If IsDBNull(qd("Q41")) Then
                T41.Text = ""
            Else
                T41.Text = qd("Q41")
            End If

            If IsDBNull(qd("Q42")) Then
                T42.Text = ""
            Else
                ' T42 is filled whether or not the Q13 block disabled it, because a disabled box
                ' still takes text. The same holds for T43 just below.
                T42.Text = qd("Q42")
            End If

            If IsDBNull(qd("Q43")) Then
                T43.Text = ""
            Else
                T43.Text = qd("Q43")
            End If

            If IsDBNull(qd("Q44")) Then
                T44.Text = ""
            Else
                T44.Text = qd("Q44")
            End If


            If IsDBNull(qd("Q45")) Then
                T45.Checked = False
            Else
                If qd("Q45") = "0" Then
                    T45.Checked = True
                Else
                    T45.Checked = False
                End If
            End If

            If IsDBNull(qd("Q46")) Then
                T46.Checked = False
            Else
                If qd("Q46") = "0" Then
                    T46.Checked = True
                Else
                    T46.Checked = False
                End If
            End If

            If IsDBNull(qd("Q47")) Then
                T47.Text = ""
            Else
                T47.Text = qd("Q47")
            End If

            If IsDBNull(qd("Q48")) Then
                T48.Text = ""
            Else
                T48.Text = qd("Q48")
            End If

            ' Empty text is not NULL, so it reaches Image.FromFile with only the folder and "/".
            ' That load fails inside the Try and leaves Button2 as it was.
            If IsDBNull(qd("Q49")) Then

            Else
                Try
                    ' Same path, scaling and swallowed failures as Q1, for Button2.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q49"))
                    ' The size is taken from Button2 at this moment, so resizing the button later
                    ' does not rescale the image.
                    Dim oBitmap As New Bitmap(oImage, Button2.Width - 2, Button2.Height - 2)
                    oImage.Dispose()
                    Button2.Image = oBitmap
                Catch ex As Exception

                End Try

            End If

            If IsDBNull(qd("Q50")) Then
                T50.Text = ""
            Else
                T50.Text = qd("Q50")
            End If

            If IsDBNull(qd("Q51")) Then
                T51.Text = ""
            Else
                T51.Text = qd("Q51")
            End If


            If IsDBNull(qd("Q52")) Then

            Else
                Try
                    ' Same as Q1, for Button3.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q52"))
                    Dim oBitmap As New Bitmap(oImage, Button3.Width - 2, Button3.Height - 2)
                    oImage.Dispose()
                    Button3.Image = oBitmap
                Catch ex As Exception

                End Try

            End If
            If IsDBNull(qd("Q53")) Then
                T53.Text = ""
            Else
                T53.Text = qd("Q53")
            End If

            If IsDBNull(qd("Q54")) Then
                T54.Text = ""
            Else
                T54.Text = qd("Q54")
            End If

            If IsDBNull(qd("Q55")) Then
                T55.Text = ""
            Else
                T55.Text = qd("Q55")
            End If

            If IsDBNull(qd("Q56")) Then
                T56.Text = ""
            Else
                T56.Text = qd("Q56")
            End If

            If IsDBNull(qd("Q57")) Then
                T57.Checked = False
            Else
                If qd("Q57") = "0" Then
                    T57.Checked = True

                Else
                    T57.Checked = False

                End If
            End If

            If IsDBNull(qd("Q127")) Then
                T127.Checked = False
            Else
                If qd("Q127") = "0" Then
                    T127.Checked = True
                Else
                    T127.Checked = False

                End If
            End If

            If IsDBNull(qd("Q128")) Then
                T128.Checked = False
            Else
                If qd("Q128") = "0" Then
                    T128.Checked = True
                Else
                    T128.Checked = False

                End If
            End If

            If IsDBNull(qd("Q106")) Then
                T106.Checked = False
            Else
                If qd("Q106") = "0" Then
                    T106.Checked = True
                Else
                    T106.Checked = False

                End If
            End If

            If IsDBNull(qd("Q58")) Then

            Else
                Try
                    ' Same as Q1, for Button4.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q58"))
                    Dim oBitmap As New Bitmap(oImage, Button4.Width - 2, Button4.Height - 2)
                    oImage.Dispose()
                    Button4.Image = oBitmap
                Catch ex As Exception

                End Try

            End If
            If IsDBNull(qd("Q59")) Then
                T59.Text = ""
            Else
                T59.Text = qd("Q59")
            End If

            If IsDBNull(qd("Q60")) Then
                T60.Text = ""
            Else
                T60.Text = qd("Q60")
            End If

            If IsDBNull(qd("Q61")) Then
                T61.Text = ""
            Else
                T61.Text = qd("Q61")
            End If

            If IsDBNull(qd("Q62")) Then
                T62.Text = ""
            Else
                T62.Text = qd("Q62")
            End If

            If IsDBNull(qd("Q63")) Then
                T63.Checked = False
            Else
                If qd("Q63") = "0" Then
                    T63.Checked = True
                Else
                    T63.Checked = False

                End If
            End If

            Try
                ' Same ten-field format, fallback and failure rules as Q21, applied to T64.
                If IsDBNull(qd("Q64")) Then
                    T64.ForeColor = Color.Black
                    T64.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    GoTo QQ5
                Else
                    If qd("Q64") = "" Then
                        T64.ForeColor = Color.Black
                        T64.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ5
                    Else
                        Dim ZiDuan() As Object = Split(qd("Q64"), ",")

                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)

                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        T64.ForeColor = Yses1


                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        ' Unit 2 makes the size count in pixels, so "24" with unit 2 gives a
                        ' 24-pixel font, which is smaller on screen than 24 points.
                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        T64.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try

QQ5:        If IsDBNull(qd("Q65")) Then
                T65.Text = ""
            Else
                T65.Text = qd("Q65")
            End If

            If IsDBNull(qd("Q66")) Then
                T66.Text = ""
            Else
                T66.Text = qd("Q66")
            End If

            If IsDBNull(qd("Q67")) Then

            Else
                Try
                    ' Same as Q1, for Button5.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q67"))
                    Dim oBitmap As New Bitmap(oImage, Button5.Width - 2, Button5.Height - 2)
                    oImage.Dispose()
                    Button5.Image = oBitmap
                Catch ex As Exception

                End Try

            End If

            If IsDBNull(qd("Q68")) Then
                T68.Text = ""
            Else
                T68.Text = qd("Q68")
            End If

            If IsDBNull(qd("Q69")) Then
                T69.Text = ""
            Else
                T69.Text = qd("Q69")
            End If

            If IsDBNull(qd("Q70")) Then
                T70.Text = ""
            Else
                T70.Text = qd("Q70")
            End If

            If IsDBNull(qd("Q71")) Then
                T71.Text = ""
            Else
                T71.Text = qd("Q71")
            End If

            If IsDBNull(qd("Q72")) Then
                T72.Checked = False
            Else
                If qd("Q72") = "0" Then
                    T72.Checked = True

                Else
                    T72.Checked = False

                End If
            End If

            If IsDBNull(qd("Q73")) Then
                T73.Checked = False
            Else
                If qd("Q73") = "0" Then
                    T73.Checked = True
                Else
                    T73.Checked = False

                End If
            End If

            If IsDBNull(qd("Q74")) Then
                T74.Checked = False
            Else
                If qd("Q74") = "0" Then
                    T74.Checked = True

                Else
                    T74.Checked = False

                End If
            End If

            If IsDBNull(qd("Q75")) Then

            Else
                Try
                    ' Same as Q1, for Button8.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q75"))
                    Dim oBitmap As New Bitmap(oImage, Button8.Width - 2, Button8.Height - 2)
                    oImage.Dispose()
                    Button8.Image = oBitmap
                Catch ex As Exception

                End Try
            End If

            ' Each image block writes only its own button, so the blocks can be reordered without
            ' changing what the others show.
            If IsDBNull(qd("Q137")) Then

            Else
                Try
                    ' Same as Q1, for Button21.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q137"))
                    Dim oBitmap As New Bitmap(oImage, Button21.Width - 2, Button21.Height - 2)
                    oImage.Dispose()
                    Button21.Image = oBitmap
                Catch ex As Exception

                End Try
            End If


            If IsDBNull(qd("Q76")) Then
                T76.Checked = False
            Else
                If qd("Q76") = "0" Then
                    T76.Checked = True

                Else
                    T76.Checked = False

                End If
            End If


            If IsDBNull(qd("Q77")) Then

            Else
                Try
                    ' Same as Q1, for Button7.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q77"))
                    Dim oBitmap As New Bitmap(oImage, Button7.Width - 2, Button7.Height - 2)
                    oImage.Dispose()
                    Button7.Image = oBitmap
                Catch ex As Exception

                End Try
            End If

            If IsDBNull(qd("Q78")) Then
                T78.Text = ""
            Else
                T78.Text = qd("Q78")
            End If

            If IsDBNull(qd("Q79")) Then
                T79.Text = ""
            Else
                T79.Text = qd("Q79")
            End If

            If IsDBNull(qd("Q80")) Then
                T80.Text = ""
            Else
                T80.Text = qd("Q80")
            End If

            If IsDBNull(qd("Q81")) Then
                T81.Text = ""
            Else
                T81.Text = qd("Q81")
            End If

            If IsDBNull(qd("Q82")) Then
                T82.Checked = False
            Else
                If qd("Q82") = "0" Then
                    T82.Checked = True
                Else
                    T82.Checked = False
                End If
            End If

            If IsDBNull(qd("Q83")) Then

            Else
                Try
                    ' Same as Q1, for Button6.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q83"))
                    Dim oBitmap As New Bitmap(oImage, Button6.Width - 2, Button6.Height - 2)
                    oImage.Dispose()
                    Button6.Image = oBitmap
                Catch ex As Exception

                End Try

            End If

            If IsDBNull(qd("Q84")) Then
                T84.Text = ""
            Else
                T84.Text = qd("Q84")
            End If

            If IsDBNull(qd("Q85")) Then
                T85.Text = ""
            Else
                T85.Text = qd("Q85")
            End If

            If IsDBNull(qd("Q86")) Then
                T86.Text = ""
            Else
                T86.Text = qd("Q86")
            End If

            If IsDBNull(qd("Q87")) Then
                T87.Text = ""
            Else
                T87.Text = qd("Q87")
            End If

            If IsDBNull(qd("Q88")) Then
                T88.Checked = False
            Else
                If qd("Q88") = "0" Then
                    T88.Checked = True
                Else
                    T88.Checked = False
                End If
            End If

            If IsDBNull(qd("Q89")) Then
                T89.Text = ""
            Else
                T89.Text = qd("Q89")
            End If


            Try
                ' Same ten-field format, fallback and failure rules as Q21, applied to T90.
                If IsDBNull(qd("Q90")) Then
                    T90.ForeColor = Color.Black
                    T90.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    GoTo QQ6
                Else
                    If qd("Q90") = "" Then
                        T90.ForeColor = Color.Black
                        T90.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ6
                    Else
                        Dim ZiDuan() As Object = Split(qd("Q90"), ",")

                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)

                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        T90.ForeColor = Yses1


                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        ' For example, "#FFFFFF,宋体,36,3,134,0,0,0,0,0" has every flag at 0 and
                        ' gives a regular 36-point font.
                        T90.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try

QQ6:        If IsDBNull(qd("Q91")) Then
                T91.Text = ""
            Else
                T91.Text = qd("Q91")
            End If

            If IsDBNull(qd("Q92")) Then
                T92.Text = ""
            Else
                T92.Text = qd("Q92")
            End If

            If IsDBNull(qd("Q93")) Then
                T93.Checked = False
            Else
                If qd("Q93") = "0" Then
                    T93.Checked = True
                Else
                    T93.Checked = False
                End If
            End If

            Try
                ' Same ten-field format, fallback and failure rules as Q21, applied to T94.
                If IsDBNull(qd("Q94")) Then
                    T94.ForeColor = Color.Black
                    T94.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                    GoTo QQ7
                Else
                    If qd("Q94") = "" Then
                        T94.ForeColor = Color.Black
                        T94.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
                        GoTo QQ7
                    Else
                        Dim ZiDuan() As Object = Split(qd("Q94"), ",")

                        Dim YanSe As String = ZiDuan(0)   '（颜色   a,Arial,20,0,1,0,0,0,0,0  ）
                        Dim ZiTi As String = ZiDuan(1)
                        Dim DaXiao As String = ZiDuan(2)
                        Dim DanWei As String = ZiDuan(3)
                        Dim ZiFuJi As String = ZiDuan(4)
                        Dim ShuPai As String = ZiDuan(5)
                        Dim JiaCu As String = ZiDuan(6)

                        Dim XieTi As String = ZiDuan(7)

                        Dim XiaHuaXian As String = ZiDuan(8)

                        Dim ShanChuXian As String = ZiDuan(9)

                        Dim Yses1 As Color = ColorTranslator.FromHtml(YanSe)

                        T94.ForeColor = Yses1


                        Dim myFontFamily1 As FontFamily = New FontFamily(ZiTi)
                        Dim myFontStyle1 As FontStyle = FontStyle.Regular


                        If JiaCu = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                        End If

                        If XieTi = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                        End If

                        If XiaHuaXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                        End If

                        If ShanChuXian = 1.0 Then
                            myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                        End If

                        Dim myGraphicsUnit1 As GraphicsUnit = DanWei

                        ' For example, "#808080,Arial,16,3,1,0,0,0,0,1" sets only the last flag
                        ' and gives 16-point Arial with strikeout.
                        T94.Font = New Font(myFontFamily1, DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)


                    End If
                End If
            Catch ex As Exception

            End Try

QQ7:        If IsDBNull(qd("Q95")) Then
                T95.Text = ""
            Else
                T95.Text = qd("Q95")
            End If

            If IsDBNull(qd("Q96")) Then
                T96.Text = ""
            Else
                T96.Text = qd("Q96")
            End If

            If IsDBNull(qd("Q97")) Then
                T97.Checked = False
            Else
                If qd("Q97") = "0" Then
                    T97.Checked = True
                Else
                    T97.Checked = False
                End If
            End If

            If IsDBNull(qd("Q98")) Then
                T98.Text = ""
            Else
                T98.Text = qd("Q98")
            End If

            If IsDBNull(qd("Q99")) Then
                T99.Text = ""
            Else
                T99.Text = qd("Q99")
            End If

            If IsDBNull(qd("Q100")) Then
                T100.Text = ""
            Else
                T100.Text = qd("Q100")
            End If

            If IsDBNull(qd("Q101")) Then
                T101.Text = ""
            Else
                T101.Text = qd("Q101")
            End If

            If IsDBNull(qd("Q102")) Then
                T102.Text = ""
            Else
                T102.Text = qd("Q102")
            End If

            If IsDBNull(qd("Q103")) Then
                T103.Text = ""
            Else
                T103.Text = qd("Q103")
            End If

            If IsDBNull(qd("Q121")) Then
                T121.Checked = False
            Else
                If qd("Q121") = "0" Then
                    T121.Checked = True
                Else
                    T121.Checked = False
                End If
            End If

            If IsDBNull(qd("Q122")) Then

            Else
                Try
                    ' Same as Q1, for Button12.
                    Dim oImage As Image = Image.FromFile(Application.StartupPath & "/" & qd("Q122"))
                    Dim oBitmap As New Bitmap(oImage, Button12.Width - 2, Button12.Height - 2)
                    oImage.Dispose()
                    Button12.Image = oBitmap
                Catch ex As Exception

                End Try
            End If


            If IsDBNull(qd("Q123")) Then
                T123.Text = ""
            Else
                T123.Text = qd("Q123")
            End If


            If IsDBNull(qd("Q124")) Then
                T124.Text = ""
            Else
                T124.Text = qd("Q124")
            End If

            If IsDBNull(qd("Q125")) Then
                T125.Text = ""
            Else
                T125.Text = qd("Q125")
            End If

            If IsDBNull(qd("Q126")) Then
                T126.Text = ""
            Else
                T126.Text = qd("Q126")
            End If

        End If

        ' The reader is closed before the connection it runs on. Both closes are reached only when
        ' nothing above threw outside its own Try.
        qd.Close()
        Cn.Close()
        Cn = Nothing

        ' Set only after every stored value has reached its control.
        isFirstPostBack = True

    End Sub

End Class
