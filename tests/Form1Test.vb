''' <summary>
''' Starts Form1 on a fresh database and checks the trial label, refusal of a wrong serial, the
''' JiaMi and JieMi encoding, moving the window by mouse and a link reaching xdg-open.
''' </summary>
Public Class Form1Test

    <Fact>
    Public Sub StartShowsTrialMachineCodeAndScreens()
        FreshDatabase()
        Dim f As Form1 = Start()
        Assert.EndsWith("-试用版", f.Label8.Text)
        Assert.Equal(17, f.TKey.Text.Length)
        Assert.Equal("当前屏幕", f.ComboBox1.Items(0))
        ' 当前屏幕 comes first, then one entry per screen, so two monitors give three items.
        Assert.Equal(Screen.AllScreens.Length + 1, f.ComboBox1.Items.Count)
        Assert.True(f.Button3.Visible)
    End Sub

    <Fact>
    Public Sub WrongSerialIsRefusedAndNotStored()
        FreshDatabase()
        Dim f As Form1 = Start()
        f.Button3.PerformClick()
        Assert.True(f.Panel2.Visible)
        f.TCDKey.Text = "00-00-00-00-00-00"
        Answer()
        f.BKey.PerformClick()
        Assert.Contains(Messages, Function(m) m.Contains("序列号有误"))
        ' Q19 of row 1 stays NULL, so a refused serial is never stored.
        Assert.IsType(Of DBNull)(Scalar("select Q19 from qnbase where Q0=1"))
        Assert.EndsWith("-试用版", f.Label8.Text)
    End Sub

    <Fact>
    Public Sub SerialEncodingRoundTrips()
        FreshDatabase()
        Dim f As New Form1
        ' Each character becomes its code, joined by underscores: A is 65 and B is 66.
        Assert.Equal("65_66", f.JiaMi("AB"))
        Assert.Equal("3F-A2-试", f.JieMi(f.JiaMi("3F-A2-试")))
        Assert.Equal("", f.JieMi("300_1"))
    End Sub

    <Fact>
    Public Sub DraggingTheWindowMovesIt()
        FreshDatabase()
        Dim f As Form1 = Start()
        Dim at As Point = f.Location
        Raise(f, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        Raise(f, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 60, 5, 0))
        Raise(f, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 60, 5, 0))
        Assert.Equal(at.X + 50, f.Location.X)
        Assert.Equal(at.Y, f.Location.Y)
    End Sub

    <Fact>
    Public Sub LinkReachesTheBrowser()
        FreshDatabase()
        Dim f As Form1 = Start()
        Dim log As String = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        ' Deleting the log first means only this click's address can pass; Pump gives the shelled
        ' xdg-open time to write it.
        IO.File.Delete(log)
        Raise(f.LinkLabel3, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.LinkLabel3.Links(0)))
        Pump(1000)
        Assert.Equal("http://eggshop.example/", IO.File.ReadAllText(log).Trim())
    End Sub
End Class
