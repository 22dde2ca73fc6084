''' <summary>
''' A small choice dialog that reports through Form6.count1. Button1 sets it to 1 and Button2 sets
''' it to 2. Closing another way changes it from 0 to 99 and leaves other values unchanged.
''' </summary>
Public Class Form36
    Private Sub Form36_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Form6.count1 = 0 Then
            Form6.count1 = 99
        End If
    End Sub

    Private Sub Form36_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form6.count1 = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Form6.count1 = 2
        Me.Close()
    End Sub
End Class
