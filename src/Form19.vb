''' <summary>
''' Enters the counted stock and count date of the row chosen in Form18 (決定 or a double-click).
''' </summary>
Public Class Form19

    ''' <summary>
    ''' Writes the count and its date into Form18's selected row, as Form18's CSV import does, with
    ''' the book stock taken again as of that date. A count 確定 would refuse is refused here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim kazu As Decimal
        If Decimal.TryParse(TextBox1.Text, kazu) = False Then
            MsgBox("数値を入力してください", MsgBoxStyle.OkOnly, "在庫数入力")
            TextBox1.Focus()
            Exit Sub
        End If
        Dim i As Integer = Form18.DataGridView1.SelectedCells(0).RowIndex
        Form18.DataGridView1.Item(14, i).Value = TextBox1.Text
        Form18.DataGridView1.Item(15, i).Value = Form18.hizuke_h(DateTimePicker1.Value)
        Form18.DataGridView1.Item(2, i).Value = Trim(Form18.total_kazu(Form18.DataGridView1.Item(0, i).Value, Form18.DataGridView1.Item(15, i).Value))
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form19_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form18.Enabled = True
    End Sub

End Class
