''' <summary>
''' Chooses the fields of the stock CSV that Form28's CSV取込 reads: shows the first lines of
''' Form28.csv_zaiko_faile under their 0-based field numbers and hands Form28 the numbers of code,
''' name, count and incoming count (-1: none). OK sets Form28.count to 1; cancel or the close box
''' sets it to 2 and re-enables Form28.
''' </summary>
Public Class Form27

    Private Sub Form27_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sr As New System.IO.StreamReader(Form28.csv_zaiko_faile, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim line As String = sr.ReadLine()
        While Not IsNothing(line) AndAlso DataGridView1.RowCount < 5
            Dim fields() As String = line.Replace(Chr(34), "").Split(","c)
            For i As Integer = DataGridView1.ColumnCount To fields.Length - 1
                DataGridView1.Columns.Add(CStr(i), CStr(i))
            Next
            DataGridView1.Rows.Add(fields)
            line = sr.ReadLine()
        End While
        sr.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form28.kikin_retu = Val(NumericUpDown1.Text)
        Form28.yakname_retu = Val(NumericUpDown2.Text)
        Form28.zaiko_retu = Val(NumericUpDown3.Text)
        Form28.nyuko_retu = Val(NumericUpDown4.Text)
        Form28.count = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form27_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Form28.count <> 1 Then
            Form28.count = 2
            Form28.Enabled = True
        End If
    End Sub
End Class
