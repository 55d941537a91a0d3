<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form7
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
        Me.LJiu = New System.Windows.Forms.Label
        Me.TJiu = New System.Windows.Forms.TextBox
        Me.LXin1 = New System.Windows.Forms.Label
        Me.TXin1 = New System.Windows.Forms.TextBox
        Me.LXin2 = New System.Windows.Forms.Label
        Me.TXin2 = New System.Windows.Forms.TextBox
        Me.BQueDing = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LJiu
        '
        Me.LJiu.AutoSize = True
        Me.LJiu.Location = New System.Drawing.Point(24, 25)
        Me.LJiu.Name = "LJiu"
        Me.LJiu.Size = New System.Drawing.Size(77, 12)
        Me.LJiu.TabIndex = 0
        Me.LJiu.Text = "原密码："
        '
        'TJiu
        '
        Me.TJiu.Location = New System.Drawing.Point(107, 21)
        Me.TJiu.Name = "TJiu"
        Me.TJiu.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TJiu.Size = New System.Drawing.Size(150, 21)
        Me.TJiu.TabIndex = 1
        '
        'LXin1
        '
        Me.LXin1.AutoSize = True
        Me.LXin1.Location = New System.Drawing.Point(24, 60)
        Me.LXin1.Name = "LXin1"
        Me.LXin1.Size = New System.Drawing.Size(77, 12)
        Me.LXin1.TabIndex = 2
        Me.LXin1.Text = "新密码："
        '
        'TXin1
        '
        Me.TXin1.Location = New System.Drawing.Point(107, 56)
        Me.TXin1.Name = "TXin1"
        Me.TXin1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXin1.Size = New System.Drawing.Size(150, 21)
        Me.TXin1.TabIndex = 3
        '
        'LXin2
        '
        Me.LXin2.AutoSize = True
        Me.LXin2.Location = New System.Drawing.Point(24, 95)
        Me.LXin2.Name = "LXin2"
        Me.LXin2.Size = New System.Drawing.Size(77, 12)
        Me.LXin2.TabIndex = 4
        Me.LXin2.Text = "确认新密码："
        '
        'TXin2
        '
        Me.TXin2.Location = New System.Drawing.Point(107, 91)
        Me.TXin2.Name = "TXin2"
        Me.TXin2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXin2.Size = New System.Drawing.Size(150, 21)
        Me.TXin2.TabIndex = 5
        '
        'BQueDing
        '
        Me.BQueDing.Location = New System.Drawing.Point(182, 130)
        Me.BQueDing.Name = "BQueDing"
        Me.BQueDing.Size = New System.Drawing.Size(75, 25)
        Me.BQueDing.TabIndex = 6
        Me.BQueDing.Text = "确定"
        Me.BQueDing.UseVisualStyleBackColor = True
        '
        'Form7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 175)
        Me.Controls.Add(Me.BQueDing)
        Me.Controls.Add(Me.TXin2)
        Me.Controls.Add(Me.LXin2)
        Me.Controls.Add(Me.TXin1)
        Me.Controls.Add(Me.LXin1)
        Me.Controls.Add(Me.TJiu)
        Me.Controls.Add(Me.LJiu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form7"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "修改密码"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LJiu As System.Windows.Forms.Label
    Friend WithEvents TJiu As System.Windows.Forms.TextBox
    Friend WithEvents LXin1 As System.Windows.Forms.Label
    Friend WithEvents TXin1 As System.Windows.Forms.TextBox
    Friend WithEvents LXin2 As System.Windows.Forms.Label
    Friend WithEvents TXin2 As System.Windows.Forms.TextBox
    Friend WithEvents BQueDing As System.Windows.Forms.Button
End Class
