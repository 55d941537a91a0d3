<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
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
        Me.LTit = New System.Windows.Forms.Label
        Me.LMiMa = New System.Windows.Forms.Label
        Me.TMiMa = New System.Windows.Forms.TextBox
        Me.BQueDing = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LTit
        '
        Me.LTit.AutoSize = True
        Me.LTit.Font = New System.Drawing.Font(Me.Font.FontFamily, 12.0!, System.Drawing.FontStyle.Bold)
        Me.LTit.Location = New System.Drawing.Point(24, 20)
        Me.LTit.Name = "LTit"
        Me.LTit.Size = New System.Drawing.Size(110, 16)
        Me.LTit.TabIndex = 0
        Me.LTit.Text = "登录抽奖设置"
        '
        'LMiMa
        '
        Me.LMiMa.AutoSize = True
        Me.LMiMa.Location = New System.Drawing.Point(26, 65)
        Me.LMiMa.Name = "LMiMa"
        Me.LMiMa.Size = New System.Drawing.Size(41, 12)
        Me.LMiMa.TabIndex = 1
        Me.LMiMa.Text = "密码："
        '
        'TMiMa
        '
        Me.TMiMa.Location = New System.Drawing.Point(73, 61)
        Me.TMiMa.Name = "TMiMa"
        Me.TMiMa.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TMiMa.Size = New System.Drawing.Size(160, 21)
        Me.TMiMa.TabIndex = 2
        '
        'BQueDing
        '
        Me.BQueDing.Location = New System.Drawing.Point(158, 100)
        Me.BQueDing.Name = "BQueDing"
        Me.BQueDing.Size = New System.Drawing.Size(75, 25)
        Me.BQueDing.TabIndex = 3
        Me.BQueDing.Text = "确定"
        Me.BQueDing.UseVisualStyleBackColor = True
        '
        'Form4
        '
        Me.AcceptButton = Me.BQueDing
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(264, 145)
        Me.Controls.Add(Me.BQueDing)
        Me.Controls.Add(Me.TMiMa)
        Me.Controls.Add(Me.LMiMa)
        Me.Controls.Add(Me.LTit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登录"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LTit As System.Windows.Forms.Label
    Friend WithEvents LMiMa As System.Windows.Forms.Label
    Friend WithEvents TMiMa As System.Windows.Forms.TextBox
    Friend WithEvents BQueDing As System.Windows.Forms.Button
End Class
