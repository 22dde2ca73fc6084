''' <summary>
''' Wholesaler registration window opened from the 問屋登録 button of Form6. The wholesalers are
''' kept in stock.mdb's tonya (id, t_name) and registered, renamed and deleted as Form43 keeps the
''' b_class categories.
''' </summary>
Public Class Form9

    ' id of the row picked in the list in edit and delete modes; "" while none is picked.
    Private t_id As String = ""

    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        db1_yomikomi()
    End Sub

    Private Sub Form9_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(DataGridView1, "")
        If RadioButton1.Checked = False And t_id = "" Then
            ErrorProvider1.SetError(DataGridView1, "選択してください")
        ElseIf TextBox1.Text = "" Then
            ErrorProvider1.SetError(TextBox1, "入力してください")
            TextBox1.Select()
        ElseIf RadioButton1.Checked = True Then             '追加
            If MsgBox("登録しますか", MsgBoxStyle.OkCancel, "登録") = MsgBoxResult.Ok Then
                ' The next id after the highest one, 1 for the first; Val makes 10 count above 9.
                Dim max_id As Object = db_exec("SELECT MAX(Val(id)) FROM tonya")
                db_exec("INSERT INTO tonya VALUES (?, ?)", Val(Convert.ToString(max_id)) + 1, TextBox1.Text)
                db1_yomikomi()
            End If
        ElseIf RadioButton2.Checked = True Then             '編集
            If MsgBox("修正しますか", MsgBoxStyle.OkCancel, "修正") = MsgBoxResult.Ok Then
                db_exec("UPDATE tonya SET t_name = ? WHERE id = ?", TextBox1.Text, t_id)
                db1_yomikomi()
            End If
        ElseIf MsgBox("削除しますか", MsgBoxStyle.OkCancel, "削除") = MsgBoxResult.Ok Then   '削除
            db_exec("DELETE FROM tonya WHERE id = ?", t_id)
            db1_yomikomi()
        End If
    End Sub

    ''' <summary>
    ''' Runs one statement on stock.mdb, the values bound in order to its ? marks, and returns the
    ''' first column of the first row it gives.
    ''' </summary>
    Private Function db_exec(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
        cm.CommandText = sql
        For Each value As Object In values
            cm.Parameters.AddWithValue("@p", Convert.ToString(value))
        Next
        cn.Open()
        db_exec = cm.ExecuteScalar()
        cn.Close()
    End Function

    Private Sub db1_yomikomi()
        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
        Dim da As New OleDb.OleDbDataAdapter(cm)
        Dim dt As New DataTable
        cm.CommandText = "SELECT * FROM tonya"
        da.Fill(dt)
        DataGridView1.DataSource = dt
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(1).HeaderText = "問屋名"
        DataGridView1.Columns(1).Width = 250
        kaijo()
    End Sub

    ' Drops the picked row and empties the box.
    Private Sub kaijo()
        DataGridView1.ClearSelection()
        t_id = ""
        TextBox1.Text = ""
        TextBox1.Select()
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex >= 0 And RadioButton1.Checked = False Then
            ErrorProvider1.SetError(DataGridView1, "")
            t_id = DataGridView1(0, e.RowIndex).Value
            TextBox1.Text = DataGridView1(1, e.RowIndex).Value
            TextBox1.Select()
        End If
    End Sub

    ' In delete mode the box only shows the picked name.
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        ErrorProvider1.SetError(DataGridView1, "")
        ErrorProvider1.SetError(TextBox1, "")
        TextBox1.Enabled = (RadioButton3.Checked = False)
        kaijo()
    End Sub
End Class
