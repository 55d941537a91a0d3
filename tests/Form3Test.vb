''' <summary>
''' Sets up Form3 through KaiPing with SQL updates, then checks smashes against the zhongjiang
''' records JiLu counts and the stock left in jiangxiang: both draw modes, the three-smash trial
''' limit, hotkeys, an empty prize pool, F5, sounds, dragging eggs and the Q34 tip box.
''' </summary>
Public Class Form3Test

    Private Function JiLu() As Long
        Return Scalar("select count(*) from zhongjiang")
    End Function

    <Fact>
    Public Sub SmashInEachModeStoresRecordAndTakesOneFromPrize()
        ' 一等奖 has much stock but no quantity, 三等奖 the other way round: actual mode draws by Q5, chance mode by Q4.
        For Each t In {({"按实际奖品数出奖", "一等奖"}), ({"按概率出奖", "三等奖"})}
            ' Prize 2 has no stock; in the actual mode prize 1's 100000 units win and drop to
            ' 99999, and in the chance mode prize 3's weight wins and its single unit drops to 0.
            Dim f3 As Form3 = KaiPing("update qnbase set Q34='1', Q16='" & t(0) & "'", "update jiangxiang set Q4=0, Q5=100000 where Q0=1",
                                      "update jiangxiang set Q5=0 where Q0=2", "update jiangxiang set Q4=100000, Q5=1 where Q0=3")
            Assert.Equal(New Size(1000, 700), f3.Size)
            Za(f3, 0)
            Assert.Equal(1L, JiLu())
            ' Each record holds the egg's name in Q2 and the prize's in Q3.
            Assert.Equal("金蛋1" & t(1), Scalar("select Q2 || Q3 from zhongjiang"))
            Assert.Equal(If(t(1) = "一等奖", 99999L, 0L), Scalar("select Q5 from jiangxiang where Q1='" & t(1) & "'"))
        Next
    End Sub

    <Fact>
    Public Sub TrialDrawsFirstThreePrizesOnlyAndRefusesFourthSmash()
        ' Rows above 3 get large stock and hotkey a, yet the trial still draws only the first
        ' three prizes.
        Dim f3 As Form3 = KaiPing("update qnbase set Q34='1'", "update jiangxiang set Q4=100000, Q5=100000, Q7='a' where Q0>3")
        Raise(f3, "OnKeyPress", New KeyPressEventArgs("a"c))
        For i As Integer = 0 To 2
            Za(f3, i)
        Next
        Assert.Equal(3L, JiLu())
        Assert.Equal(0L, Scalar("select count(*) from zhongjiang where Q3 not in ('一等奖','二等奖','三等奖')"))
        ' Reopening the screen does not start a new count.
        Raise(f3, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        f3 = ZaiKai()
        Answer()
        Za(f3, 3)
        Assert.Contains(Messages, Function(m) m.Contains("只能砸3次"))
        Assert.Equal(3L, JiLu())
    End Sub

    <Fact>
    Public Sub HotkeyDecidesNextPrize()
        ' Prizes 1 and 3 hold 100000 units each, yet hotkey x sends the next smash to prize 2,
        ' whose stock ends at 1 after one is taken.
        Dim f3 As Form3 = KaiPing("update qnbase set Q34='1'", "update jiangxiang set Q5=100000 where Q0 in (1,3)", "update jiangxiang set Q7='x' where Q0=2")
        Raise(f3, "OnKeyPress", New KeyPressEventArgs("x"c))
        Za(f3, 0)
        Assert.Equal("二等奖", Scalar("select Q3 from zhongjiang"))
        Assert.Equal(1L, Scalar("select Q5 from jiangxiang where Q0=2"))
    End Sub

    <Fact>
    Public Sub NoPrizeLeftStoresNothing()
        Dim f3 As Form3 = KaiPing("update jiangxiang set Q5=0")
        Answer()
        Za(f3, 0)
        Assert.Contains(Messages, Function(m) m.Contains("抽完"))
        Assert.Equal(0L, JiLu())
    End Sub

    <Fact>
    Public Sub F5MakesSmashedEggsWholeAgain()
        Dim f3 As Form3 = KaiPing("update qnbase set Q34='1'")
        Za(f3, 0)
        ' A second smash on the same egg adds no record until F5 makes it whole.
        Za(f3, 0)
        Assert.Equal(1L, JiLu())
        Raise(f3, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Za(f3, 0)
        Assert.Equal(2L, JiLu())
    End Sub

    <Fact>
    Public Sub SoundsChosenOutsideTheProgramFolderPlayFromTheirFullPath()
        Dim mulu As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(mulu)
        Dim ZaSheng As String = IO.Path.Combine(mulu, "za.wav"), JiangSheng As String = IO.Path.Combine(mulu, "win.wav")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "sound/za.wav"), ZaSheng)
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "sound/win.wav"), JiangSheng)
        Dim f3 As Form3 = KaiPing("update qnbase set Q34='1'", "update jindan set Q9='" & ZaSheng & "'", "update jiangxiang set Q3='" & JiangSheng & "'")
        ' ShengYinQi is read by reflection from a private shared field; SoundLocation and
        ' IsLoadCompleted show which file it has loaded.
        Dim ShengYinQi = Function() GetType(Form3).GetField("ShengYinQi", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Za(f3, 0)
        Assert.Equal(ZaSheng, ShengYinQi().SoundLocation)
        Assert.True(ShengYinQi().IsLoadCompleted)
        ' After 900 ms the player holds the prize sound from jiangxiang.Q3, still by its full
        ' path.
        Pump(900)
        Assert.Equal(JiangSheng, ShengYinQi().SoundLocation)
        Assert.True(ShengYinQi().IsLoadCompleted)
    End Sub

    <Fact>
    Public Sub DragSavesEggPlace()
        Dim f3 As Form3 = KaiPing()
        Dim d As PictureBox = Dan(f3, 0)
        ' Pressing at (10,10) and releasing at (40,30) moves the egg by (30,20), so the saved
        ' 320,130 means it started at 290,110.
        Raise(d, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(d, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
        Raise(d, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
        Assert.Equal("320,130", Scalar("select Q7 || ',' || Q8 from jindan where Q1='金蛋1'"))
    End Sub

    <Fact>
    Public Sub TipBoxOpensOnlyWhenQ34IsZeroAndShowsPrize()
        For Each q34 In {"1", "0"}
            Dim f3 As Form3 = KaiPing("update qnbase set Q34='" & q34 & "'")
            Za(f3, 0)
            ' The prize shows after the egg's sound.
            Pump(900)
            Dim f6 As Form6 = Application.OpenForms.OfType(Of Form6).FirstOrDefault()
            If q34 = "1" Then
                ' With Q34 = 1 no Form6 opens; with 0 it shows the record's prize name under
                ' 恭喜您获得.
                Assert.Null(f6)
            Else
                Assert.Equal(Scalar("select Q3 from zhongjiang"), f6.MingCheng.Text)
                Assert.Equal("恭喜您获得", f6.TiShi.Text)
            End If
        Next
    End Sub
End Class
