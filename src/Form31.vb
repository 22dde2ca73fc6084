''' <summary>
''' Chooses the CSV columns before the stock-taking CSV import of Form18.
''' </summary>
Public Class Form31

    ''' <summary>
    ''' Shows the first 5 lines of the chosen CSV, split as Form18 splits them, each field in a
    ''' column headed by its 0-based field number.
    ''' </summary>
    Private Sub Form31_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sr As New System.IO.StreamReader(Form18.csv_zaiko_faile, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim s As String = sr.ReadLine()
        Dim n As Integer = 0
        Do While Not IsNothing(s) And n < 5
            Dim Sum() As String = s.Replace("""", "").Split(",")
            Do While DataGridView1.ColumnCount < Sum.Length
                DataGridView1.Columns.Add("c" & DataGridView1.ColumnCount, DataGridView1.ColumnCount)
            Loop
            DataGridView1.Rows.Add(Sum)
            s = sr.ReadLine()
            n += 1
        Loop
        sr.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form18.kikin_retu = Val(NumericUpDown1.Text)
        Form18.yakname_retu = Val(NumericUpDown2.Text)
        Form18.zaiko_retu = Val(NumericUpDown3.Text)
        Form18.count = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any way out but 決定 abandons the import; after 決定 Form18 enables itself.
    ''' </summary>
    Private Sub Form31_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Form18.count <> 1 Then
            Form18.count = 2
            Form18.Enabled = True
        End If
    End Sub

End Class
