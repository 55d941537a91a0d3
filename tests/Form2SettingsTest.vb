''' <summary>
''' Checks that Form2 loads qnbase row 1 into its controls, writes each edit straight back to its
''' own column, and switches the prize rows with T16; Q reads one column of that row.
''' </summary>
Public Class Form2SettingsTest

    Private Function Q(ByVal col As String) As Object
        Return Scalar("select " & col & " from qnbase where Q0=1")
    End Function

    <Fact>
    Public Sub ScreenLoadsRowOneIntoItsControls()
        FreshDatabase()
        Dim f As Form1 = Start()
        ' Written before SheZhi so the form reads these values on opening; Q13='0' shows as a
        ' ticked T13, and with it ticked T42 is disabled.
        Scalar("update qnbase set Q14='7', Q20='抽奖标题', Q13='0', Q16='按概率出奖', Q144='剩余' where Q0=1")
        Dim f2 As Form2 = SheZhi(f)
        Assert.Equal("7", f2.T14.Text)
        Assert.Equal("抽奖标题", f2.T20.Text)
        Assert.True(f2.T13.Checked)
        Assert.False(f2.T42.Enabled)
        Assert.Equal("剩余", f2.T144.Text)
        ' The prize rows follow the stored mode: in 按概率出奖 the weight box is editable.
        Assert.True(f2.Panel1.Controls("JX4_1").Enabled)
        Assert.Equal("7", Q("Q14"))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedInTheirColumnsAndSurviveReopening()
        FreshDatabase()
        Dim f As Form1 = Start()
        Dim f2 As Form2 = SheZhi(f)
        f2.T14.Text = "3.6"
        f2.T15.Text = "abc"
        f2.T20.Text = "新标题"
        f2.T22.Checked = True
        f2.T13.Checked = False
        f2.T144.SelectedItem = "剩余"
        ' 3.6 rounds to 4 and abc is cleared, then saved as empty text.
        Assert.Equal("4", f2.T14.Text)
        ' A whole number beyond the Integer range is cleared and saved empty, as text that is no number.
        f2.T54.Text = "99999999999"
        Assert.Equal({"", ""}, {f2.T54.Text, Q("Q54")})
        ' Ticked boxes store 0 and unticked ones 1, as T22 and T13 show; unticking T22 rewrites 1.
        Assert.Equal({"4", "", "新标题", "0", "1", "剩余"}, {Q("Q14"), Q("Q15"), Q("Q20"), Q("Q22"), Q("Q13"), Q("Q144")})
        Assert.True(f2.T42.Enabled)
        f2.T22.Checked = False
        Assert.Equal("1", Q("Q22"))
        ' Pump lets the close finish, so the reopened form reads only what was saved.
        Raise(f2.GuanBi, "OnClick")
        Pump()
        Assert.Empty(Application.OpenForms.OfType(Of Form2))
        f2 = SheZhi(f)
        Assert.Equal({"4", "新标题", "剩余"}, {f2.T14.Text, f2.T20.Text, f2.T144.Text})
        Assert.False(f2.T22.Checked)
    End Sub

    <Fact>
    Public Sub HotkeyIsSavedForTheChosenPrize()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        f2.Panel3.Visible = True
        ' With the seeded list, index 2 is the prize with Q0=2, whose Q7 takes the chosen key.
        f2.ComboBox1.SelectedIndex = 2
        f2.ComboBox2.SelectedItem = "b"
        f2.Button10.PerformClick()
        Assert.Equal("b", Scalar("select Q7 from jiangxiang where Q0=2"))
        Assert.False(f2.Panel3.Visible)
    End Sub

    <Fact>
    Public Sub T16SwitchesThePrizeRows()
        FreshDatabase()
        Dim f2 As Form2 = SheZhi(Start())
        Dim jx4 As Control = f2.Panel1.Controls("JX4_1")
        ' In 按实际奖品数出奖 mode JX4 is locked; 按概率出奖 unlocks it and colours it PaleTurquoise.
        Assert.False(jx4.Enabled)
        f2.T16.SelectedItem = "按概率出奖"
        Assert.Equal("按概率出奖", Q("Q16"))
        Assert.True(jx4.Enabled)
        Assert.Equal(Color.PaleTurquoise, jx4.BackColor)
        f2.T16.SelectedItem = "按实际奖品数出奖"
        Assert.Equal("按实际奖品数出奖", Q("Q16"))
        Assert.False(jx4.Enabled)
    End Sub
End Class
