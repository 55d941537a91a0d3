<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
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
        Me.LLianXi = New System.Windows.Forms.Label
        Me.LWangZhan = New System.Windows.Forms.Label
        Me.LWangDian = New System.Windows.Forms.Label
        Me.BGuanBi = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LLianXi
        '
        Me.LLianXi.AutoSize = True
        Me.LLianXi.Location = New System.Drawing.Point(24, 24)
        Me.LLianXi.Name = "LLianXi"
        Me.LLianXi.Size = New System.Drawing.Size(0, 12)
        Me.LLianXi.TabIndex = 0
        '
        'LWangZhan
        '
        Me.LWangZhan.AutoSize = True
        Me.LWangZhan.Location = New System.Drawing.Point(24, 54)
        Me.LWangZhan.Name = "LWangZhan"
        Me.LWangZhan.Size = New System.Drawing.Size(0, 12)
        Me.LWangZhan.TabIndex = 1
        '
        'LWangDian
        '
        Me.LWangDian.AutoSize = True
        Me.LWangDian.Location = New System.Drawing.Point(24, 84)
        Me.LWangDian.Name = "LWangDian"
        Me.LWangDian.Size = New System.Drawing.Size(0, 12)
        Me.LWangDian.TabIndex = 2
        '
        'BGuanBi
        '
        Me.BGuanBi.Location = New System.Drawing.Point(453, 120)
        Me.BGuanBi.Name = "BGuanBi"
        Me.BGuanBi.Size = New System.Drawing.Size(75, 25)
        Me.BGuanBi.TabIndex = 3
        Me.BGuanBi.Text = "关闭"
        Me.BGuanBi.UseVisualStyleBackColor = True
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BGuanBi
        Me.ClientSize = New System.Drawing.Size(552, 165)
        Me.Controls.Add(Me.BGuanBi)
        Me.Controls.Add(Me.LWangDian)
        Me.Controls.Add(Me.LWangZhan)
        Me.Controls.Add(Me.LLianXi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "联系我们"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LLianXi As System.Windows.Forms.Label
    Friend WithEvents LWangZhan As System.Windows.Forms.Label
    Friend WithEvents LWangDian As System.Windows.Forms.Label
    Friend WithEvents BGuanBi As System.Windows.Forms.Button
End Class
