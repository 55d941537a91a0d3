''' <summary>
''' Tests Form9, the participant data form that the draw screen Form3 asks for before an egg may be
''' smashed in a run that collects data. Values are typed into Form9's text boxes in their
''' top-to-bottom order. Accepted input is expected to raise Form3's ShengYu count and fill ShuRu;
''' refused input leaves ShengYu at 0 and shows a message. When Form3 opens Form9 as a dialog, the
''' click on the egg blocks, so TianXieDangDaKai arms a timer beforehand that fills in the dialog
''' from inside its message loop.
''' </summary>
Public Class Form9Test

    ''' <summary>A new run that asks participants for data (Q27 = '0') and shows no tip box, the draw screen open.</summary>
    Private Function KaiPing(ByVal ParamArray sql() As String) As Form3
        ' The fixed settings run first, so statements passed in by a test can override them.
        Return Harness.KaiPing({"update qnbase set Q27='0', Q34='1' where Q0=1"}.Concat(sql).ToArray())
    End Function

    ''' <summary>Types the values into Form9's boxes from the top down and presses its confirm button.</summary>
    Private Sub TianXie(ByVal f9 As Form9, ByVal ParamArray zhi() As String)
        ' Sorting by Top sends the i-th value to the i-th box from the top. Boxes beyond the given
        ' values keep their text, and passing more values than there are boxes fails on the list
        ' index.
        Dim k = f9.Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).ToList()
        For i As Integer = 0 To zhi.Length - 1
            k(i).Text = zhi(i)
        Next
        f9.BQueDing.PerformClick()
    End Sub

    ''' <summary>Fills the data form as soon as the draw screen opens it (as a dialog) and confirms it.</summary>
    Private Sub TianXieDangDaKai(ByVal ParamArray zhi() As String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f9 As Form9 = Application.OpenForms.OfType(Of Form9).FirstOrDefault()
                               ' Waits until the form is shown as a dialog, which is when the
                               ' blocked smash needs it; a non-modal Form9 is left alone.
                               If f9 Is Nothing OrElse Not f9.Modal Then Exit Sub
                               ' The timer stops before filling, so the dialog is filled only once
                               ' even if confirming takes longer than a tick.
                               t.Stop()
                               TianXie(f9, zhi)
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub NoEggSmashedBeforeValidData()
        Dim f3 As Form3 = KaiPing()
        Answer("关闭")
        Za(f3, 0)
        Assert.Contains(Messages, Function(m) m.Contains("身份证号"))
        ' Closing the data dialog leaves the egg unsmashed, with no record and no collected
        ' entries.
        Assert.Equal(0L, Scalar("select count(*) from zhongjiang"))
        Assert.Equal(0, f3.ShengYu)
    End Sub

    <Fact>
    Public Sub ValuesReachRecordAndForm5AndFormAsksAgainWhenUsedUp()
        Dim f3 As Form3 = KaiPing("update qnbase set Q33='2' where Q0=1", "update shuru set Q1='0', QA='备注' where Q0=5")
        TianXieDangDaKai("张三", "13800000000", "11010119900101123X", "VIP")
        Za(f3, 0)
        ' The first click only collects data through the dialog, so nothing is recorded yet.
        Assert.Equal(0L, Scalar("select count(*) from zhongjiang"))
        Za(f3, 0)
        Za(f3, 1)
        Answer("关闭")
        ' With the entries used up, the form is asked for again and closed, so this third click
        ' adds no record and the count stays at two.
        Za(f3, 2)
        Assert.Equal(2L, Scalar("select count(*) from zhongjiang"))
        ' The fourth box's value lands in Q8, while Q7 stays empty.
        Assert.Equal("张三|13800000000|11010119900101123X||VIP", Scalar("select Q4||'|'||Q5||'|'||Q6||'|'||Q7||'|'||Q8 from zhongjiang where Q0=2"))
        全能转盘抽奖.My.MyProject.Forms.Form5.Show()
        ' Form5's column 4 shows the phone number of the first row.
        Assert.Equal("13800000000", 全能转盘抽奖.My.MyProject.Forms.Form5.DataGridView1.Rows(0).Cells(4).Value)
    End Sub

    <Fact>
    Public Sub BadPhoneBadIdAndEmptyFieldAreRefused()
        Dim f3 As Form3 = KaiPing()
        Dim f9 As Form9 = 全能转盘抽奖.My.MyProject.Forms.Form9
        f9.Show()
        Answer()
        ' Each call is one refused submission: a 10-digit phone number, then an ID ending in Y,
        ' then an empty name.
        TianXie(f9, "张三", "1380000000", "110101199001011234")
        TianXie(f9, "张三", "13800000000", "11010119900101123Y")
        TianXie(f9, "", "13800000000", "110101900101123")
        Assert.Equal({"手机必须是11位数字。", "身份证号必须是15位或18位数字（最后一位可以是X）。", "姓名不能为空。"}, Messages)
        Assert.Equal(0, f3.ShengYu)
    End Sub

    <Fact>
    Public Sub RepeatedValueRefusedUnlessItsBoxAllowsIt()
        Dim f3 As Form3 = KaiPing("insert into zhongjiang (Q1,Q2,Q3,Q5) values ('2024-05-01 10:00:00','金蛋1','一等奖','13800000000')")
        Dim f9 As Form9 = 全能转盘抽奖.My.MyProject.Forms.Form9
        f9.Show()
        Answer()
        TianXie(f9, "李四", "13800000000", "110101199001011234")
        ' An existing record with the same phone number causes this submission to be refused.
        Assert.Equal({"手机 13800000000 已经参与过抽奖，不能重复提交。"}, Messages)
        Assert.Equal(0, f3.ShengYu)
        ' Setting Q30 to '0' lets the repeated value through; the form is hidden and shown again
        ' before the retry.
        Scalar("update qnbase set Q30='0' where Q0=1")
        f9.Hide()
        f9.Show()
        TianXie(f9, "李四", "13800000000", "110101199001011234")
        Assert.Equal(1, f3.ShengYu)
        ' ShuRu(1) receives the phone number, the value from the second box.
        Assert.Equal("13800000000", f3.ShuRu(1))
    End Sub
End Class
