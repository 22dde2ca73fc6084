''' <summary>
''' Purchase price import window opened from the 納入価取込 button of Form6.
''' </summary>
Public Class Form33

    '参照
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    '取込: each price goes to zaiko.s_cost of the stocked drug with that code.
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim k, c As Integer
        If Integer.TryParse(TextBox2.Text, k) = False Or Integer.TryParse(TextBox3.Text, c) = False Then
            MsgBox("列番号は数値で入力してください", , "納入価取込")
            Exit Sub
        End If
        Dim kensu As Integer = 0
        Dim ng As Integer = 0
        Dim d As Decimal
        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
        cm.CommandText = "UPDATE zaiko SET s_cost = ? WHERE knpplus = ?"
        cn.Open()
        Dim objFile As New System.IO.StreamReader(TextBox1.Text, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim meisai As String = objFile.ReadLine()
        Do Until IsNothing(meisai)
            Dim ss() As String = meisai.Replace("""", "").Split(",")
            ' A price that is not a number (a heading, for one) or a line without the columns is not
            ' written.
            If Math.Max(k, c) < ss.Length AndAlso Decimal.TryParse(ss(c), d) Then
                cm.Parameters.Clear()
                cm.Parameters.AddWithValue("@s_cost", Trim(ss(c)))
                cm.Parameters.AddWithValue("@knpplus", ss(k))
                kensu = kensu + cm.ExecuteNonQuery()
            Else
                ng = ng + 1
            End If
            meisai = objFile.ReadLine()
        Loop
        objFile.Close()
        cn.Close()
        MsgBox(kensu & "件の納入価を取込みました" & If(ng > 0, vbCrLf & "納入価が数値でない" & ng & "行は取込みませんでした", ""), , "納入価取込")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Form33_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Form6.Enabled = True
    End Sub
End Class
