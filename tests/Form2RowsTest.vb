Imports System.IO

''' <summary>Form2's prize and egg rows, the input-field rows SR1 … SR5 and the batch import of prizes.</summary>
Public Class Form2RowsTest

    ''' <summary>Answers the next file dialog by typing the path into its file name box and pressing Open.</summary>
    Private Sub AnswerFile(ByVal lujing As String)
        ' A timer is needed because ShowDialog blocks the test thread; its ticks, every 100 ms,
        ' run in the dialog's message loop until a modal form exists.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal)
                               If d Is Nothing Then Return
                               ' Stopping first keeps a later tick from typing into the same
                               ' dialog again.
                               t.Stop()
                               Dim kj As New List(Of Control)
                               ' The file name box sits inside nested containers, so the lambda
                               ' collects every control at every depth.
                               Dim shou As Action(Of Control) = Sub(c)
                                                                    kj.Add(c)
                                                                    For Each k As Control In c.Controls : shou(k) : Next
                                                                End Sub
                               shou(d)
                               ' The first empty combo box is taken as the file name box; typing
                               ' the full path and pressing Open selects that file.
                               kj.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = lujing
                               kj.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                           End Sub
        t.Start()
    End Sub

    Private Function Count(ByVal biao As String) As Long
        Return Scalar("select count(*) from " & biao)
    End Function

    <Fact>
    Public Sub PrizeIsAddedEditedAndDeleted()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        f2.JXAdd.PerformClick()
        ' The new row has the largest Q0, and its controls are named by prefix plus that id, so
        ' JX1_ and JX2_ find its name and second box.
        Dim id As Long = Scalar("select max(Q0) from jiangxiang")
        Assert.Equal(6L, Count("jiangxiang"))
        Assert.Equal("新奖项", f2.Panel1.Controls("JX1_" & id).Text)
        Assert.Equal("6", f2.Panel1.Controls("JX2_" & id).Text)
        ' Editing the box writes jiangxiang.Q1 at once, with no save step.
        f2.Panel1.Controls("JX1_" & id).Text = "特等奖"
        Assert.Equal("特等奖", Scalar("select Q1 from jiangxiang where Q0=" & id))
        ' A cancelled sound pick leaves no connection to the database open.
        Dim KaiZhe = Function() Directory.GetFileSystemEntries("/proc/self/fd").Length
        Dim Qian As Integer = KaiZhe()
        Answer("Cancel")
        Raise(f2.Panel1.Controls("JX3_" & id), "OnClick")
        Assert.Equal(Qian, KaiZhe())
        Answer()
        CType(f2.Panel1.Controls("JXDel_" & id), Button).PerformClick()
        Assert.Equal(5L, Count("jiangxiang"))
        Assert.Null(f2.Panel1.Controls("JX1_" & id))
    End Sub

    <Fact>
    Public Sub EggIsAddedEditedAndDeleted()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        f2.TabControl1.SelectedTab = f2.TabPage7
        Pump()
        f2.Button11.PerformClick()
        Dim id As Long = Scalar("select max(Q0) from jindan")
        Assert.Equal(6L, Count("jindan"))
        Assert.Equal("新金蛋", f2.Panel11.Controls("JD1_" & id).Text)
        Assert.Equal("6", Scalar("select Q2 from jindan where Q0=" & id).ToString())
        f2.Panel11.Controls("JD5_" & id).Text = "abc"
        ' JD5 and JD6 are numeric: abc becomes 0 and 99.6 rounds to 100, and the ticked JD10 is
        ' stored as 0.
        f2.Panel11.Controls("JD6_" & id).Text = "99.6"
        CType(f2.Panel11.Controls("JD10_" & id), CheckBox).Checked = True
        Assert.Equal("0", f2.Panel11.Controls("JD5_" & id).Text)
        Assert.Equal("0|100|0", Scalar("select Q5 || '|' || Q6 || '|' || Q10 from jindan where Q0=" & id))
        Answer()
        CType(f2.Panel11.Controls("JDDel_" & id), Button).PerformClick()
        Assert.Equal(5L, Count("jindan"))
        Assert.Null(f2.Panel11.Controls("JD1_" & id))
    End Sub

    <Fact>
    Public Sub InputFieldsAreSavedToShuruAndShownAgain()
        FreshDatabase()
        Dim f1 As Form1 = Start()
        Dim f2 As Form2 = SheZhi(f1)
        ' Ticking SR4 stores Q1='0' on shuru row 4, the value Form9 selects rows by; SR2f's 12.6
        ' rounds to 13 in QF of row 2.
        f2.SR4.Checked = True
        f2.SR1a.Text = "名字"
        f2.SR2f.Text = "12.6"
        Assert.Equal("13", f2.SR2f.Text)
        Assert.Equal("0|名字|13", Scalar("select (select Q1 from shuru where Q0=4) || '|' || (select QA from shuru where Q0=1) || '|' || (select QF from shuru where Q0=2)"))
        ' This font string reads as red Arial 9 with the bold flag set, so the reopened form must
        ' show SR3d red and bold.
        Scalar("update shuru set QD='Red,Arial,9,3,134,0,1,0,0,0' where Q0=3")
        f2.Close()
        f2 = SheZhi(f1)
        Assert.True(f2.SR4.Checked)
        Assert.Equal("名字", f2.SR1a.Text)
        Assert.Equal("13", f2.SR2f.Text)
        Assert.Equal(Color.Red.ToArgb(), f2.SR3d.ForeColor.ToArgb())
        Assert.True(f2.SR3d.Font.Bold)
    End Sub

    <Fact>
    Public Sub FolderImportAddsOnePrizePerPicture()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        Dim mulu As String = Path.Combine(Path.GetTempPath(), "导入" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(mulu)
        ' Two real pictures, a text file and a .png holding only x: neither of the last two adds a
        ' row, so 5 rows become 7, and the import goes on past the refusal.
        For Each m In {"导入甲.png", "导入乙.jpg"}
            Call New Bitmap(4, 4).Save(Path.Combine(mulu, m))
        Next
        File.WriteAllText(Path.Combine(mulu, "说明.txt"), "x")
        File.WriteAllText(Path.Combine(mulu, "导入丙.png"), "x")
        f2.Button15.PerformClick()
        f2.ComboBox3.SelectedIndex = 1
        f2.FolderBrowserDialog1.SelectedPath = mulu
        Answer("OK")
        f2.B3.PerformClick()
        ' A file that is no picture gives a message, and the files after it are still imported.
        Assert.Contains(Messages, Function(m) m.Contains("请关闭抽奖界面后重试"))
        Assert.Equal(7L, Count("jiangxiang"))
        ' The prize is named after the file without its extension, and the picture is copied into
        ' images under the program folder.
        Assert.Equal("2|images/导入乙.jpg", Scalar("select Q4 || '|' || Q11 from jiangxiang where Q1='导入乙'"))
        Assert.True(File.Exists(Path.Combine(Application.StartupPath, "images/导入甲.png")))
        ' Eight controls per prize row: 7 rows give 56.
        Assert.Equal(7 * 8, f2.Panel1.Controls.Count)
        Assert.False(f2.Panel7.Visible)
        ' The copied pictures are deleted so later runs start without them.
        File.Delete(Path.Combine(Application.StartupPath, "images/导入甲.png"))
        File.Delete(Path.Combine(Application.StartupPath, "images/导入乙.jpg"))
    End Sub

    <Fact>
    Public Sub TxtImportAddsOnePrizePerLine()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        Dim txt As String = Path.GetTempFileName() & ".txt"
        ' Blank and space-only lines add nothing, so two lines give 5 + 2 = 7 rows; a
        ' text-imported prize gets images/p1.png and Q5 of 1.
        File.WriteAllLines(txt, {"甲等", "", "  ", "乙等"}, New Text.UTF8Encoding(True))
        f2.Button15.PerformClick()
        f2.TabControl2.SelectedTab = f2.TabPage6
        Pump()
        AnswerFile(txt)
        f2.B2.PerformClick()
        Assert.Equal(txt, f2.HM7.Text)
        Assert.Equal(7L, Count("jiangxiang"))
        Assert.Equal("images/p1.png|1", Scalar("select Q11 || '|' || Q5 from jiangxiang where Q1='乙等'"))
        Assert.Equal(7 * 8, f2.Panel1.Controls.Count)
    End Sub
End Class
