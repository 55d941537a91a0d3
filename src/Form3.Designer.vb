<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.BiaoTi = New System.Windows.Forms.Label
        Me.FuBiaoTi = New System.Windows.Forms.Label
        Me.Logo = New System.Windows.Forms.PictureBox
        Me.AnNiu = New System.Windows.Forms.Label
        Me.JiangTu = New System.Windows.Forms.PictureBox
        Me.JiangMing = New System.Windows.Forms.Label
        Me.ShengYuLabel = New System.Windows.Forms.Label
        Me.JieXiao = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JiangTu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BiaoTi
        '
        Me.BiaoTi.AutoSize = True
        Me.BiaoTi.BackColor = System.Drawing.Color.Transparent
        Me.BiaoTi.Location = New System.Drawing.Point(20, 20)
        Me.BiaoTi.Name = "BiaoTi"
        Me.BiaoTi.Visible = False
        '
        'FuBiaoTi
        '
        Me.FuBiaoTi.AutoSize = True
        Me.FuBiaoTi.BackColor = System.Drawing.Color.Transparent
        Me.FuBiaoTi.Location = New System.Drawing.Point(20, 90)
        Me.FuBiaoTi.Name = "FuBiaoTi"
        Me.FuBiaoTi.Visible = False
        '
        'Logo
        '
        Me.Logo.BackColor = System.Drawing.Color.Transparent
        Me.Logo.Location = New System.Drawing.Point(10, 10)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(100, 100)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Logo.Visible = False
        '
        'AnNiu
        '
        Me.AnNiu.BackColor = System.Drawing.Color.Gold
        Me.AnNiu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AnNiu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AnNiu.Name = "AnNiu"
        Me.AnNiu.Size = New System.Drawing.Size(120, 50)
        Me.AnNiu.Text = "开始砸蛋"
        Me.AnNiu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AnNiu.Visible = False
        '
        'JiangTu
        '
        Me.JiangTu.BackColor = System.Drawing.Color.Transparent
        Me.JiangTu.Name = "JiangTu"
        Me.JiangTu.Size = New System.Drawing.Size(200, 200)
        Me.JiangTu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.JiangTu.Visible = False
        '
        'JiangMing
        '
        Me.JiangMing.BackColor = System.Drawing.Color.Transparent
        Me.JiangMing.Name = "JiangMing"
        Me.JiangMing.Visible = False
        '
        'ShengYuLabel
        '
        Me.ShengYuLabel.AutoSize = True
        Me.ShengYuLabel.BackColor = System.Drawing.Color.Transparent
        Me.ShengYuLabel.Location = New System.Drawing.Point(10, 10)
        Me.ShengYuLabel.Name = "ShengYuLabel"
        Me.ShengYuLabel.Visible = False
        '
        'JieXiao
        '
        Me.JieXiao.Interval = 800
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkRed
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.ShengYuLabel)
        Me.Controls.Add(Me.JiangMing)
        Me.Controls.Add(Me.JiangTu)
        Me.Controls.Add(Me.AnNiu)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.FuBiaoTi)
        Me.Controls.Add(Me.BiaoTi)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "抽奖界面"
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JiangTu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BiaoTi As System.Windows.Forms.Label
    Friend WithEvents FuBiaoTi As System.Windows.Forms.Label
    Friend WithEvents Logo As System.Windows.Forms.PictureBox
    Friend WithEvents AnNiu As System.Windows.Forms.Label
    Friend WithEvents JiangTu As System.Windows.Forms.PictureBox
    Friend WithEvents JiangMing As System.Windows.Forms.Label
    Public WithEvents ShengYuLabel As System.Windows.Forms.Label
    Friend WithEvents JieXiao As System.Windows.Forms.Timer

End Class
