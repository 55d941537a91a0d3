''' <summary>
''' On load, copies Form1's contact details here: Label1's tooltip text, and Label6 and Label5 each
''' joined to the text of LinkLabel4 and LinkLabel3; the button only closes the box.
''' </summary>
Public Class Form8

    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same contact details that Form1 shows on its bottom line.
        LLianXi.Text = My.Forms.Form1.ToolTip1.GetToolTip(My.Forms.Form1.Label1)
        LWangZhan.Text = My.Forms.Form1.Label6.Text & My.Forms.Form1.LinkLabel4.Text
        LWangDian.Text = My.Forms.Form1.Label5.Text & My.Forms.Form1.LinkLabel3.Text
    End Sub

    Private Sub BGuanBi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BGuanBi.Click
        Me.Close()
    End Sub
End Class
