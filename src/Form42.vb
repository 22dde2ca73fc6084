''' <summary>
''' Version information window opened from the ヘルプ menu of Form6: the program's name and
''' version (Form6's caption) and its copyright line (Form6's Label3).
''' </summary>
Public Class Form42

    Private Sub Form42_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = Form6.Text
        Label2.Text = Form6.Label3.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Form42_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub
End Class
