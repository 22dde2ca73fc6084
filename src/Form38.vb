''' <summary>
''' Asks during the monthly update of Form8 whether to go on with the drug price update. Form8
''' waits for its count: 1 after はい, 2 after いいえ or the close box.
''' </summary>
Public Class Form38
    Private answer As Integer = 2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        answer = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form38_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form8.Enabled = True
        Form8.count = answer
    End Sub
End Class
