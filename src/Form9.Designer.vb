<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form9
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
        Me.BQueDing = New System.Windows.Forms.Button
        Me.BGuanBi = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BQueDing
        '
        Me.BQueDing.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BQueDing.Location = New System.Drawing.Point(100, 300)
        Me.BQueDing.Name = "BQueDing"
        Me.BQueDing.Size = New System.Drawing.Size(90, 32)
        Me.BQueDing.TabIndex = 100
        Me.BQueDing.Text = "确定"
        Me.BQueDing.UseVisualStyleBackColor = True
        '
        'BGuanBi
        '
        Me.BGuanBi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BGuanBi.Location = New System.Drawing.Point(210, 300)
        Me.BGuanBi.Name = "BGuanBi"
        Me.BGuanBi.Size = New System.Drawing.Size(90, 32)
        Me.BGuanBi.TabIndex = 101
        Me.BGuanBi.Text = "关闭"
        Me.BGuanBi.UseVisualStyleBackColor = True
        '
        'Form9
        '
        Me.AcceptButton = Me.BQueDing
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 400)
        Me.Controls.Add(Me.BQueDing)
        Me.Controls.Add(Me.BGuanBi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form9"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "请填写您的资料"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BQueDing As System.Windows.Forms.Button
    Friend WithEvents BGuanBi As System.Windows.Forms.Button

End Class
