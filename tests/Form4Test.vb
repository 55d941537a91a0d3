Imports System.Reflection

''' <summary>
''' Drives the login form and the screens next to it through Form1's tiles, each test on a freshly
''' created database. It checks which form each input leads to and which texts the answered message
''' boxes carried. Each test starts with FreshDatabase and Start, so the stored password is the
''' initial 123456, kept in qnbase column Q140 of row Q0=1. Answer is called before any step that
''' shows a message box; without it the modal box would block the test.
''' </summary>
Public Class Form4Test

    <Fact>
    Public Sub RightPasswordOpensSettings()
        FreshDatabase()
        Dim f As Form1 = Start()
        DengLu(f.Pa, "123456")
        Assert.NotNull(Offen(Of Form2))
        ' A correct login opens Form2 and leaves no login form open.
        Assert.Null(Offen(Of Form4))
    End Sub

    <Fact>
    Public Sub EmptyOrWrongPasswordOpensNothing()
        FreshDatabase()
        Dim f As Form1 = Start()
        Answer()
        DengLu(f.Pa, "")
        DengLu(f.Pa, "654321")
        ' Each refusal shows one box, so the texts arrive in submission order: the empty password
        ' first, then the wrong one.
        Assert.Equal({"请输入密码。", "密码错误，请重新输入。"}, Messages)
        Assert.Null(Offen(Of Form2))
        ' After both refusals the login form stays open for another try.
        Assert.NotNull(Offen(Of Form4))
    End Sub

    <Fact>
    Public Sub DrawDataListsStoredRecordsNewestFirst()
        FreshDatabase()
        Dim f As Form1 = Start()
        Scalar("insert into zhongjiang (Q1,Q2,Q3,Q4) values ('2024/5/1 10:00:00','金蛋1','一等奖','张三')")
        Scalar("insert into zhongjiang (Q1,Q2,Q3,Q4) values ('2024/5/1 10:05:00','金蛋3','二等奖','李四')")
        ' Tile Pd opens the login form directly rather than through DengLu, so this test uses the
        ' Enter key instead of the confirm button.
        Raise(f.Pd, "OnClick")
        Dim f4 As Form4 = Offen(Of Form4)()
        f4.TMiMa.Text = "123456"
        ' Enter in the password box reaches the form as a dialog key.
        GetType(Form).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f4, {Keys.Enter})
        Pump()
        Dim g As DataGridView = Offen(Of Form5).DataGridView1
        Assert.Equal("姓名", g.Columns(3).HeaderText)
        Assert.Equal(2, g.Rows.Count)
        ' Sorted by time descending, the 10:05 record comes first: row 0 holds its name in column
        ' 3, and row 1 holds the earlier record's prize in column 2.
        Assert.Equal("李四", g.Rows(0).Cells(3).Value)
        Assert.Equal("一等奖", g.Rows(1).Cells(2).Value)
        ' This login leads to the records list, not to the settings screen.
        Assert.Null(Offen(Of Form2))
    End Sub

    <Fact>
    Public Sub ChangedPasswordIsTakenByNextLogin()
        FreshDatabase()
        Dim f As Form1 = Start()
        Answer()
        Raise(f.Pc, "OnClick")
        Dim f7 As Form7 = Offen(Of Form7)()
        f7.TJiu.Text = "123456"
        f7.TXin1.Text = "abc"
        f7.TXin2.Text = "abc"
        f7.BQueDing.PerformClick()
        Assert.Equal({"密码修改成功。"}, Messages)
        ' The old password is now refused, and the running Answer timer dismisses its message box.
        DengLu(f.Pa, "123456")
        Assert.Null(Offen(Of Form2))
        DengLu(f.Pa, "abc")
        Assert.NotNull(Offen(Of Form2))
    End Sub

    <Fact>
    Public Sub PasswordChangeRefusedOnWrongOldEmptyOrMismatch()
        FreshDatabase()
        Dim f As Form1 = Start()
        Answer()
        Raise(f.Pc, "OnClick")
        Dim f7 As Form7 = Offen(Of Form7)()
        For Each t In {({"12345", "abc", "abc"}), ({"123456", "", ""}), ({"123456", "abc", "abd"})}
            f7.TJiu.Text = t(0)
            f7.TXin1.Text = t(1)
            f7.TXin2.Text = t(2)
            f7.BQueDing.PerformClick()
        Next
        Assert.Equal({"原密码错误。", "新密码不能为空。", "两次输入的新密码不一致。"}, Messages)
        ' None of the three refusals changed the stored password.
        Assert.Equal("123456", Scalar("select Q140 from qnbase where Q0=1"))
    End Sub

    <Fact>
    Public Sub ContactLineShowsSupportDetails()
        FreshDatabase()
        Dim f As Form1 = Start()
        Raise(f.Label1, "OnClick")
        Dim f8 As Form8 = Offen(Of Form8)()
        Assert.Contains("手机号也是微信号", f8.LLianXi.Text)
        Assert.Equal("网站：www.eggsoft.example", f8.LWangZhan.Text)
        Assert.Equal("网店：eggshop.example", f8.LWangDian.Text)
        f8.BGuanBi.PerformClick()
        ' The close button leaves no Form8 among the open forms.
        Assert.Null(Offen(Of Form8))
    End Sub
End Class
