<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TiShi = New System.Windows.Forms.Label
        Me.MingCheng = New System.Windows.Forms.Label
        Me.TuPian = New System.Windows.Forms.PictureBox
        Me.QueDing = New System.Windows.Forms.Label
        Me.GuanBi = New System.Windows.Forms.Label
        Me.QieHuan = New System.Windows.Forms.Timer(Me.components)
        Me.ZiDong = New System.Windows.Forms.Timer(Me.components)
        CType(Me.TuPian, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TiShi
        '
        Me.TiShi.AutoSize = True
        Me.TiShi.BackColor = System.Drawing.Color.Transparent
        Me.TiShi.Name = "TiShi"
        Me.TiShi.Visible = False
        '
        'MingCheng
        '
        Me.MingCheng.AutoSize = True
        Me.MingCheng.BackColor = System.Drawing.Color.Transparent
        Me.MingCheng.Name = "MingCheng"
        Me.MingCheng.Visible = False
        '
        'TuPian
        '
        Me.TuPian.BackColor = System.Drawing.Color.Transparent
        Me.TuPian.Name = "TuPian"
        Me.TuPian.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.TuPian.Visible = False
        '
        'QueDing
        '
        Me.QueDing.BackColor = System.Drawing.Color.Gold
        Me.QueDing.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.QueDing.Cursor = System.Windows.Forms.Cursors.Hand
        Me.QueDing.Name = "QueDing"
        Me.QueDing.Text = "确定"
        Me.QueDing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.QueDing.Visible = False
        '
        'GuanBi
        '
        Me.GuanBi.BackColor = System.Drawing.Color.Gold
        Me.GuanBi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GuanBi.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GuanBi.Name = "GuanBi"
        Me.GuanBi.Text = "关闭"
        Me.GuanBi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GuanBi.Visible = False
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Orange
        Me.ClientSize = New System.Drawing.Size(500, 400)
        Me.Controls.Add(Me.GuanBi)
        Me.Controls.Add(Me.QueDing)
        Me.Controls.Add(Me.TuPian)
        Me.Controls.Add(Me.MingCheng)
        Me.Controls.Add(Me.TiShi)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form6"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.TuPian, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TiShi As System.Windows.Forms.Label
    Friend WithEvents MingCheng As System.Windows.Forms.Label
    Friend WithEvents TuPian As System.Windows.Forms.PictureBox
    Friend WithEvents QueDing As System.Windows.Forms.Label
    Friend WithEvents GuanBi As System.Windows.Forms.Label
    Friend WithEvents QieHuan As System.Windows.Forms.Timer
    Friend WithEvents ZiDong As System.Windows.Forms.Timer

End Class
