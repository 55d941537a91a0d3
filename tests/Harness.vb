Imports System.IO
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test shares: a fresh database, the program started as its start-up does, a look into the database,
''' and answers to the message boxes the program shows.
''' </summary>
Public Module Harness
    Public ReadOnly Ku As String = Path.Combine(Application.StartupPath, "images/sys/db.mdb")
    ''' <summary>The texts of the message boxes answered since the last FreshDatabase.</summary>
    Public Messages As New List(Of String)
    Private WithEvents Daan As New Timer With {.Interval = 100}
    Private AnNiu As String

    ''' <summary>
    ''' Each test is a new run of the program: the forms of the last test are closed, the run's count of smashed eggs
    ''' starts again (the trial's three smashes are per run) and the database is deleted, so the program creates it
    ''' anew.
    ''' </summary>
    Sub FreshDatabase()
        Daan.Stop()
        Messages.Clear()
        Dim fs As Object = 全能转盘抽奖.My.MyProject.Forms
        For Each fi In fs.GetType().GetFields()
            Dim f As Form = TryCast(fi.GetValue(fs), Form)
            If f IsNot Nothing Then f.Dispose()
        Next
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        GetType(Form3).GetField("ZaCiShu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
        File.Delete(Ku)
    End Sub

    ''' <summary>Starts the program as My.MyApplication does: its main form, Form1, shown.</summary>
    Function Start() As Form1
        Dim f As Form1 = 全能转盘抽奖.My.MyProject.Forms.Form1
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>The first column of the first row of a query on the program's database.</summary>
    Function Scalar(ByVal sql As String) As Object
        Using cn As New SqliteConnection("Data Source=" & Ku & ";Version=3"), cmd As New SqliteCommand(sql, cn)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Raises a control's event as the mouse or keyboard does, e.g. "OnClick", and lets it run.</summary>
    Sub Raise(ByVal c As Control, ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        c.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {If(e, EventArgs.Empty)})
        Pump(20)
    End Sub

    ''' <summary>The open form of this type, or Nothing.</summary>
    Function Offen(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault()
    End Function

    ''' <summary>Clicks a tile of Form1 and logs in on the Form4 it opens.</summary>
    Sub DengLu(ByVal tile As Control, ByVal mima As String)
        Raise(tile, "OnClick")
        Offen(Of Form4).TMiMa.Text = mima
        Offen(Of Form4).BQueDing.PerformClick()
        Pump()
    End Sub

    ''' <summary>Opens the settings screen as a user does: Form1's tile Pa, then the login with the first password.</summary>
    Function SheZhi(ByVal f As Form1) As Form2
        DengLu(f.Pa, "123456")
        Return Offen(Of Form2)()
    End Function

    ''' <summary>A new run after the given setup: the draw screen opened by Form1's tile, smashing opened with Enter.</summary>
    Function KaiPing(ByVal ParamArray sql() As String) As Form3
        FreshDatabase()
        Start()
        For Each s As String In sql
            Scalar(s)
        Next
        Return ZaiKai()
    End Function

    ''' <summary>Opens the draw screen through Form1's tile and presses Enter.</summary>
    Function ZaiKai() As Form3
        Raise(Offen(Of Form1).Pb, "OnClick")
        Dim f3 As Form3 = Offen(Of Form3)()
        Raise(f3, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Return f3
    End Function

    ''' <summary>The i-th egg from the left on the draw screen.</summary>
    Function Dan(ByVal f3 As Form3, ByVal i As Integer) As PictureBox
        Return f3.Controls.OfType(Of PictureBox).Where(Function(p) p.Name.StartsWith("Dan_")).OrderBy(Function(p) p.Left).ElementAt(i)
    End Function

    ''' <summary>Clicks the i-th egg from the left.</summary>
    Sub Za(ByVal f3 As Form3, ByVal i As Integer)
        Raise(Dan(f3, i), "OnClick")
    End Sub

    ''' <summary>Lets the user interface run for a while.</summary>
    Sub Pump(Optional ByVal ms As Integer = 200)
        Dim t As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < t
    End Sub

    ''' <summary>
    ''' From now on, every message box and modal dialog the program opens is answered with the button of this
    ''' text (the first button when none is given) and its text kept in Messages.
    ''' </summary>
    Sub Answer(Optional ByVal button As String = Nothing)
        AnNiu = button
        Daan.Start()
    End Sub

    Private Sub Daan_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Daan.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            Dim kj = KongJian(f).ToList()
            ' Mono's message box draws its text itself, from the field msgbox_text.
            Dim wz = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Messages.Add(If(wz IsNot Nothing, wz.GetValue(f), String.Join(" ", kj.OfType(Of Label).Select(Function(l) l.Text))))
            Dim b = kj.OfType(Of Button).FirstOrDefault(Function(x) AnNiu Is Nothing OrElse x.Text.Contains(AnNiu))
            If b IsNot Nothing Then b.PerformClick() Else f.Close()
        Next
    End Sub

    Private Iterator Function KongJian(ByVal c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each kk In KongJian(k)
                Yield kk
            Next
        Next
    End Function
End Module
