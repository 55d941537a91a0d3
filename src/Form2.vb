' Declares the fields of a Windows Forms window: the controls and components it holds, such as
' check boxes, text and combo boxes, radio buttons, labels, tab pages, panels, a timer and file
' and font dialogs, plus its private state. That state covers a bitmap with its Graphics and image
' fields, Double angles and Integer counts, strings and Object-typed values, two integer
' constants, a sound player, a region, and a flag with a point. Every non-constant field starts at
' its default (Nothing, 0 or False) until code assigns it.
Imports System.Xml.XPath
Imports System.Data.OleDb
Imports System.Windows.Forms.ComboBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly read or replace these controls. WithEvents keeps
    ''' Handles-bound event handlers attached to whatever object the field holds, so assigning a new
    ''' control moves those handlers to it and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents SR1f As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents SR1g As System.Windows.Forms.TextBox
    Friend WithEvents T27 As System.Windows.Forms.CheckBox
    Friend WithEvents SR1 As System.Windows.Forms.CheckBox
    Friend WithEvents SR2 As System.Windows.Forms.CheckBox
    Friend WithEvents SR3 As System.Windows.Forms.CheckBox
    Friend WithEvents SR4 As System.Windows.Forms.CheckBox
    Friend WithEvents SR4a As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents SR1b As System.Windows.Forms.TextBox
    Friend WithEvents L28 As System.Windows.Forms.Label
    Friend WithEvents T28 As System.Windows.Forms.TextBox
    Friend WithEvents SR2b As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents T25 As System.Windows.Forms.TextBox
    Friend WithEvents T22 As System.Windows.Forms.CheckBox
    Friend WithEvents T44 As System.Windows.Forms.TextBox
    Friend WithEvents SR3b As System.Windows.Forms.TextBox
    Friend WithEvents SR5c As System.Windows.Forms.ComboBox
    Friend WithEvents SR4b As System.Windows.Forms.TextBox
    Friend WithEvents SR5b As System.Windows.Forms.TextBox
    Friend WithEvents SR5a As System.Windows.Forms.TextBox
    Friend WithEvents SR1a As System.Windows.Forms.TextBox
    Friend WithEvents SR2a As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents T2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents T12 As System.Windows.Forms.TextBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents T20 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T5 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T4 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T6 As System.Windows.Forms.TextBox
    Friend WithEvents T7 As System.Windows.Forms.TextBox
    Friend WithEvents L7 As System.Windows.Forms.Label
    Friend WithEvents L6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handler
    ''' may touch these controls directly, but a slow handler freezes the window and ticks never
    ''' overlap.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents T16 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents T13 As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents T14 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents T15 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents SR5 As System.Windows.Forms.CheckBox
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents T144 As System.Windows.Forms.ComboBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents T128 As System.Windows.Forms.CheckBox
    Friend WithEvents T127 As System.Windows.Forms.CheckBox
    Friend WithEvents T121 As System.Windows.Forms.CheckBox
    Friend WithEvents L123 As System.Windows.Forms.Label
    Friend WithEvents T123 As System.Windows.Forms.TextBox
    Friend WithEvents L124 As System.Windows.Forms.Label
    Friend WithEvents T124 As System.Windows.Forms.TextBox
    Friend WithEvents L125 As System.Windows.Forms.Label
    Friend WithEvents T125 As System.Windows.Forms.TextBox
    Friend WithEvents L126 As System.Windows.Forms.Label
    Friend WithEvents T126 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' RadioButtons that share a parent container are mutually exclusive by default, so when both
    ''' sit in the same container, checking T107a clears T107b and the reverse.
    ''' </summary>
    Friend WithEvents T107b As System.Windows.Forms.RadioButton
    Friend WithEvents T107a As System.Windows.Forms.RadioButton
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents T57 As System.Windows.Forms.CheckBox
    Friend WithEvents L59 As System.Windows.Forms.Label
    Friend WithEvents T59 As System.Windows.Forms.TextBox
    Friend WithEvents L60 As System.Windows.Forms.Label
    Friend WithEvents T60 As System.Windows.Forms.TextBox
    Friend WithEvents L61 As System.Windows.Forms.Label
    Friend WithEvents T61 As System.Windows.Forms.TextBox
    Friend WithEvents L62 As System.Windows.Forms.Label
    Friend WithEvents T62 As System.Windows.Forms.TextBox
    Friend WithEvents SR1c As System.Windows.Forms.ComboBox
    Friend WithEvents SR2c As System.Windows.Forms.ComboBox
    Friend WithEvents SR3c As System.Windows.Forms.ComboBox
    Friend WithEvents SR4c As System.Windows.Forms.ComboBox
    Friend WithEvents T30 As System.Windows.Forms.CheckBox
    Friend WithEvents T31 As System.Windows.Forms.CheckBox
    Friend WithEvents T32 As System.Windows.Forms.TextBox
    Friend WithEvents T33 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents SR3a As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents T43 As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents T42 As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label116 As System.Windows.Forms.Label
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Panel11 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Bitmap and Graphics wrap GDI+ resources, so whoever replaces bmp or gr owns disposing the
    ''' old object. A Graphics created from a Bitmap draws into that bitmap and must not outlive it.
    ''' </summary>
    Private bmp As Bitmap
    Private bmpsize As Single
    Private gr As Graphics
    ''' <summary>
    ''' pb holds whole-pixel coordinates while po holds fractional ones; Point widens to PointF
    ''' implicitly, but going back needs Point.Round, Truncate or Ceiling.
    ''' </summary>
    Private pb As Point
    Private po As PointF
    Private Pzz As Image
    Private PzzSave As Bitmap

    Private ZiTing As Integer

    ''' <summary>
    ''' The angles are Double while the counts below are Integer, so arithmetic mixing them is done
    ''' in Double; converting a result back with CInt rounds half to even, e.g. 2.5 becomes 2 and
    ''' 3.5 becomes 4.
    ''' </summary>
    Private SJiaoDu As Double
    Private JJiaoDu As Double
    Private XJiaoDu As Double
    Private QuanShu As Integer
    Private ZhuanShu As Integer
    Private DanCiJiaoDu As Double

    Private JiangPinStr As String ''按次序存放抽奖项的1-9名称
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until assigned, for example from Split or ReDim;
    ''' reading a(0) before then throws NullReferenceException.
    ''' </summary>
    Private a() As Object
    Private aStr As String

    ''' <summary>
    ''' Object-typed fields here and ChouJiangHaoMaArr accept any value, including arrays, so the
    ''' compiler cannot check how they are used and a wrong type only shows up at run time.
    ''' </summary>
    Private JiangXiangID As Object
    Private JiangName As String
    Private JiangJD As Double
    Private JiangMusic As String
    Private ChuJiangFangShi As String
    Private GDMusic As String
    ''' <summary>
    ''' QiDongZhuangTai and NeiDingKaiGuan read as 0, and the Boolean fields read as False, until
    ''' code assigns them.
    ''' </summary>
    Private QiDongZhuangTai As Integer
    Private NeiDingKaiGuan As Integer
    Private KuaiJieJianBoolean As Boolean
    Private LianXi As String
    Private Const Int_SmallSize As Integer = 2560 '缩小分辨率
    Private isFirstPostBack As Boolean '检测是否第一次转屏
    Private Const Int_SmallSize1 As Integer = 500 '加大分辨率
    Private ShowJXGLbool As Boolean '是否显示奖项管理窗口
    ''' <summary>
    ''' The field shares its name with its type, so inside this class the bare name SoundPlayer
    ''' means the field and the type must be written fully qualified, as here; Play returns at once
    ''' while PlaySync blocks, and the player is IDisposable.
    ''' </summary>
    Private SoundPlayer As System.Media.SoundPlayer
    Private ChouJiangHaoMaArr As Object
    Private oOriginalRegion As Region
    Private bFormDragging As Boolean
    ''' <summary>
    ''' Point is a value type, so oPointClicked holds its own X and Y, starting at (0, 0), and
    ''' changing a copy read from it leaves the field unchanged.
    ''' </summary>
    Private oPointClicked As Point

End Class
