''' <summary>
''' Registers a JAN code that Form15 could not find: a drug picked from the master CSV, or an item
''' not on the price list with a b_class 分類. 登録 hands the values to Form15 as its own lookup
''' does and sets sinki_jan_ck, so that Form15's 決定 writes yakhot. This form writes no table.
''' </summary>
Public Class Form16

    Private Sub Form16_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = Form15.TextBox1.Text
        DataGridView1.Columns.Add("knpplus", "基金コード")
        DataGridView1.Columns.Add("yakname", "薬品名")
        DataGridView1.Columns.Add("yakunit", "単位")
        DataGridView1.Columns.Add("yakcost", "薬価")
        DataGridView1.Columns.Add("limit", "経過措置")
        DataGridView1.Columns(1).Width = 200
        DataGridView1.Columns(2).Width = 50

        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
        Dim da As New OleDb.OleDbDataAdapter(cm)
        Dim dt As New DataTable()
        cm.CommandText = "SELECT id, b_name FROM b_class ORDER BY id"
        da.Fill(dt)
        ComboBox1.DisplayMember = "b_name"
        ComboBox1.ValueMember = "id"
        ComboBox1.DataSource = dt
        da.Dispose()
        cm.Dispose()
        cn.Dispose()
        RadioButton1_CheckedChanged(Nothing, Nothing)
        TextBox1.Select()
    End Sub

    '収載品 / 収載外 の切替
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ErrorProvider1.Clear()
        TextBox1.Enabled = RadioButton1.Checked
        Button1.Enabled = RadioButton1.Checked
        DataGridView1.Enabled = RadioButton1.Checked
        ' A drug on the price list keeps the master's name, unit and price.
        TextBox2.ReadOnly = RadioButton1.Checked
        TextBox3.ReadOnly = RadioButton1.Checked
        TextBox4.ReadOnly = RadioButton1.Checked
        ComboBox1.Enabled = RadioButton2.Checked
        ComboBox1.SelectedIndex = -1
    End Sub

    '薬品検索: the master's search name (field 6, half-width kana), as Form3 searches it
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DataGridView1.Rows.Clear()
        Dim s As String = StrConv(TextBox1.Text, VbStrConv.Narrow)
        Dim sr As New IO.StreamReader(Form15.dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim line As String = sr.ReadLine()
        Do Until IsNothing(line)
            Dim f() As String = line.Replace("""", "").Split(","c)
            If f(6) Like "*" & s & "*" Then
                DataGridView1.Rows.Add(f(2), StrConv(f(4), VbStrConv.Narrow), f(9), f(11), If(f(33) = "0", "", f(33)))
            End If
            line = sr.ReadLine()
        Loop
        sr.Close()
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.SelectedRows.Count > 0 Then
            TextBox2.Text = DataGridView1.SelectedRows(0).Cells(1).Value
            TextBox3.Text = DataGridView1.SelectedRows(0).Cells(2).Value
            TextBox4.Text = DataGridView1.SelectedRows(0).Cells(3).Value
        End If
    End Sub

    '登録
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ErrorProvider1.Clear()
        If RadioButton1.Checked And DataGridView1.SelectedRows.Count = 0 Then
            ErrorProvider1.SetError(DataGridView1, "薬品を選択してください")
            Exit Sub
        End If
        If RadioButton2.Checked And ComboBox1.SelectedIndex < 0 Then
            ErrorProvider1.SetError(ComboBox1, "分類を選択してください")
            Exit Sub
        End If
        If RadioButton1.Checked Then
            Form15.TextBox3.Text = DataGridView1.SelectedRows(0).Cells(0).Value
            Form15.j_limit = DataGridView1.SelectedRows(0).Cells(4).Value
        Else
            ' Not on the price list: the JAN itself is the code, and 決定 takes the 分類 from
            ' zikei_no_yaka because the code equals the scanned one.
            Form15.TextBox3.Text = Form15.TextBox1.Text
            Form15.j_limit = ""
            Form15.zikei_no_yaka = ComboBox1.SelectedValue
        End If
        Form15.TextBox4.Text = TextBox2.Text
        Form15.TextBox5.Text = TextBox4.Text
        Form15.TextBox6.Text = TextBox6.Text
        Form15.TextBox7.Text = TextBox3.Text
        Form15.TextBox8.Text = TextBox5.Text
        Form15.j_knnplus = Form15.TextBox3.Text
        Form15.j_yakname = TextBox2.Text
        Form15.j_yakunit = TextBox3.Text
        Form15.j_yakcost = TextBox4.Text
        Form15.sinki_jan_ck = 1
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Form16_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form15.Enabled = True
    End Sub
End Class
