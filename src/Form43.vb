' Maintains the b_class category table in the Access database at Form6.stock_mdb through a grid
' and one text box, with three radio buttons choosing add, rename or delete. Button2 checks the
' input and changes the grid's bound DataTable. db_save then writes each added, modified or
' deleted row back, and db1_yomikomi reloads the table into the grid. Because the reload replaces
' the DataTable, each change is saved before the table is rebuilt, and row states start fresh.
' Deletion is refused while a zaiko row whose zaikei equals the category ID returns a non-empty
' knpplus.
Imports System.Data.OleDb

Public Class Form43

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Button1's Close and the window's close box both end here, so every close asks first. No
    ''' cancels it; otherwise Form6 is enabled again.
    ''' </summary>
    Private Sub Form43_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim result As MsgBoxResult = MsgBox("画面を閉じますか", MsgBoxStyle.YesNo, "分類登録・編集")
        If result = MsgBoxResult.No Then
            e.Cancel = True
        Else
            Form6.Enabled = True
        End If
    End Sub

    Private Sub Form43_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        db1_yomikomi()
        ' Clearing the selection after binding makes edit and delete start with no row chosen.
        DataGridView1.ClearSelection()
        TextBox1.Select()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ErrorProvider1.SetError(TextBox1, "")
        If RadioButton1.Checked = True Then                 '追加
            If TextBox1.Text <> "" Then
                Dim result As MsgBoxResult = MsgBox("登録しますか", MsgBoxStyle.OkCancel, "登録")
                If result = MsgBoxResult.Ok Then
                    Dim max_id As String = ""
                    Dim ios_id As Integer
                    Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Try
                        Dim cm As OleDbCommand = cn.CreateCommand()

                        cm.CommandText = "SELECT MAX(id) FROM b_class"
                        cn.Open()

                        ' Convert.ToString turns the DBNull maximum of an empty table into "",
                        ' which the check below relies on.
                        max_id = Convert.ToString(cm.ExecuteScalar())

                        cn.Close()
                    Catch Ex As Exception
                        cn.Close()
                        MsgBox("登録できませんでした" & vbCrLf & Ex.Message, , "登録")
                        Exit Sub
                    End Try

                    ' Only a maximum of exactly "98" stops registration. An empty table leaves
                    ' max_id empty, so numbering then starts at 50.
                    If max_id = "98" Then
                        MsgBox("登録数上限のため登録できません", , "登録")
                        Exit Sub
                    ElseIf max_id = "" Then
                        ios_id = 50
                    Else
                        ' Example: a maximum of "57" gives Val 57, plus 1 is 58. Str(58) below
                        ' yields " 58" with a sign space, which Trim removes, so "58" is stored.
                        ios_id = Val(max_id) + 1
                    End If
                    ' DataSource is the DataTable set by db1_yomikomi. The new row is in Added
                    ' state, so db_save inserts it. b1 to b3 stay DBNull, which db_save sends as
                    ' "" through Convert.ToString.
                    Dim dt As DataTable = DataGridView1.DataSource
                    Dim dr As DataRow = dt.NewRow()
                    dr("ID") = Trim(Str(ios_id))
                    dr("b_name") = TextBox1.Text
                    dt.Rows.Add(dr)
                    db_save()
                    ' Reloading builds a new table whose rows are all Unchanged, so the next save
                    ' sends only later edits.
                    db1_yomikomi()
                    TextBox1.Text = ""
                    TextBox1.Select()
                End If
            Else
                ErrorProvider1.SetError(TextBox1, "入力してください")
                TextBox1.Select()
            End If
        End If
        If RadioButton2.Checked = True Then                 '編集
            ' Only a row picked in the grid is renamed; the selection is cleared on entering
            ' this mode and after each save.
            If TextBox1.Text <> "" And DataGridView1.SelectedCells.Count = 0 Then
                ErrorProvider1.SetError(DataGridView1, "選択してください")
                TextBox1.Select()
            ElseIf TextBox1.Text <> "" Then
                Dim result As MsgBoxResult = MsgBox("修正しますか", MsgBoxStyle.OkCancel, "修正")
                If result = MsgBoxResult.Ok Then
                    ' The row is taken from the grid row itself, which stays right after a sort.
                    CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row("b_name") = TextBox1.Text
                    ' Changing b_name puts the row in Modified state, so db_save issues an UPDATE
                    ' for it alone.
                    db_save()
                    db1_yomikomi()
                    TextBox1.Text = ""
                    TextBox1.Select()
                    DataGridView1.ClearSelection()
                End If
            Else
                ErrorProvider1.SetError(TextBox1, "入力してください")
                TextBox1.Select()
            End If
        End If
        If RadioButton3.Checked = True Then                 '削除
            ' In delete mode TextBox1 is disabled, so its text can only come from a grid click.
            ' Non-empty text here therefore means a row was picked.
            If TextBox1.Text <> "" Then
                Dim result As MsgBoxResult

                Dim get_id As String = ""
                Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm As OleDbCommand = cn.CreateCommand()

                cm.CommandText = "SELECT knpplus FROM zaiko WHERE zaikei = ?"
                ' Column 0 is the hidden ID of the current row; it is matched against
                ' zaiko.zaikei.
                cm.Parameters.AddWithValue("@zaikei", Convert.ToString(DataGridView1(0, DataGridView1.CurrentRow.Index).Value))

                cn.Open()
                Try
                    ' With no matching row ExecuteScalar returns Nothing, which VB string
                    ' comparison treats as equal to "", so the category counts as unused and may
                    ' be deleted.
                    get_id = cm.ExecuteScalar()
                Finally
                    cn.Close()
                End Try

                If get_id <> "" Then
                    MsgBox("この分類は使用中のため削除できません", , "削除")

                Else
                    result = MsgBox("削除しますか", MsgBoxStyle.OkCancel, "削除")
                    If result = MsgBoxResult.Ok Then
                        ' Delete only marks the row as Deleted, so db_save can still read its
                        ' original ID. The row is taken from the grid row itself, which stays
                        ' right after a sort.
                        CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
                        db_save()
                        db1_yomikomi()
                        TextBox1.Text = ""
                        TextBox1.Select()
                        DataGridView1.ClearSelection()
                    End If
                End If
            Else
                ErrorProvider1.SetError(DataGridView1, "選択してください")
                TextBox1.Select()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends every pending change in the grid's DataTable to b_class, choosing INSERT, DELETE or
    ''' UPDATE from each row's RowState. It must run before db1_yomikomi replaces the table, or the
    ''' changes are lost.
    ''' </summary>
    Public Sub db_save()
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDbCommand = cn.CreateCommand()

        Dim dt As DataTable = DataGridView1.DataSource
        For Each row As DataRow In dt.Rows
            Dim querystring As String = ""
            ' One command object serves every row, so its parameters from the previous row are
            ' cleared first.
            cm.Parameters.Clear()
            Select Case row.RowState
                Case DataRowState.Added
                    ' OleDb binds ? markers by position, not by the @ names. The five values must
                    ' follow the column order of b_class: id, b_name, b1, b2, b3.
                    querystring = "INSERT INTO b_class VALUES ("
                    querystring &= "?, "
                    querystring &= "?, "
                    querystring &= "?, "
                    querystring &= "?, "
                    querystring &= "? "
                    querystring &= ")"
                    cm.Parameters.AddWithValue("@id", Convert.ToString(row("id")))
                    cm.Parameters.AddWithValue("@b_name", Convert.ToString(row("b_name")))
                    cm.Parameters.AddWithValue("@b1", Convert.ToString(row("b1")))
                    cm.Parameters.AddWithValue("@b2", Convert.ToString(row("b2")))
                    cm.Parameters.AddWithValue("@b3", Convert.ToString(row("b3")))

                Case DataRowState.Deleted
                    querystring = "DELETE FROM b_class WHERE "
                    querystring &= " id = ?"
                    cm.Parameters.AddWithValue("@orig_id", Convert.ToString(row("id", DataRowVersion.Original)))

                Case DataRowState.Modified
                    querystring = "UPDATE b_class SET "
                    ' id is set to its current value and the row is found by its original value. A
                    ' rename therefore leaves the key as it was, since only b_name changes.
                    querystring &= " id = ?, "
                    querystring &= " b_name = ?, "
                    querystring &= " b1 = ?, "
                    querystring &= " b2 = ?, "
                    querystring &= " b3 = ? "
                    querystring &= " WHERE "
                    querystring &= " id = ?"
                    cm.Parameters.AddWithValue("@id", Convert.ToString(row("id")))
                    cm.Parameters.AddWithValue("@b_name", Convert.ToString(row("b_name")))
                    cm.Parameters.AddWithValue("@b1", Convert.ToString(row("b1")))
                    cm.Parameters.AddWithValue("@b2", Convert.ToString(row("b2")))
                    cm.Parameters.AddWithValue("@b3", Convert.ToString(row("b3")))
                    cm.Parameters.AddWithValue("@orig_id", Convert.ToString(row("id", DataRowVersion.Original)))

                Case Else
                    ' Unchanged rows need no statement and are skipped.
                    Continue For
            End Select

            cm.CommandText = querystring
            ' The connection is opened and closed once per row. Finally closes it even when a
            ' statement fails, and the exception then leaves the loop, so later rows are not sent.
            cn.Open()
            Try
                cm.ExecuteNonQuery()
            Finally
                cn.Close()
            End Try
        Next
        dt.Dispose()
        cm.Dispose()
        cn.Dispose()
    End Sub

    ''' <summary>
    ''' Loads all of b_class into a new DataTable and binds it to the grid, then shows only the name
    ''' column. Button2 and db_save both read this table back through DataGridView1.DataSource.
    ''' </summary>
    Public Sub db1_yomikomi()
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDbCommand = cn.CreateCommand()
        Dim da As OleDbDataAdapter = New OleDbDataAdapter(cm)
        Dim dt As DataTable = New DataTable

        cm.CommandText = "SELECT * FROM b_class"
        ' Fill opens and closes the connection itself, so no explicit Open is needed.
        da.Fill(dt)
        DataGridView1.DataSource = dt
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt.Dispose()
        da.Dispose()
        cm.Dispose()
        cn.Dispose()
        '列幅設定
        DataGridView1.Columns(0).HeaderText = "ID"
        DataGridView1.Columns(0).Width = 30
        DataGridView1.Columns(1).HeaderText = "分類名"
        DataGridView1.Columns(1).Width = 250
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(2).Visible = False
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(4).Visible = False
        '列設定　終わり
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' This runs only in rename or delete mode. It copies the clicked row's name into TextBox1,
        ' which is the only way text reaches the box in delete mode.
        If DataGridView1.SelectedCells.Count > 0 And (RadioButton2.Checked = True Or RadioButton3.Checked = True) Then
            ErrorProvider1.SetError(TextBox1, "")
            ErrorProvider1.SetError(DataGridView1, "")
            TextBox1.Text = DataGridView1.SelectedCells(1).Value
            TextBox1.Select()
        End If

    End Sub

    ''' <summary>
    ''' All three mode handlers are identical. CheckedChanged fires for both the button being
    ''' cleared and the one being set, so the reset runs twice per switch. The text box is disabled
    ''' only while delete is chosen.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ErrorProvider1.SetError(DataGridView1, "")
        ErrorProvider1.SetError(TextBox1, "")
        DataGridView1.ClearSelection()
        TextBox1.Text = ""
        TextBox1.Select()
        If RadioButton3.Checked = True Then
            TextBox1.Enabled = False
        Else
            TextBox1.Enabled = True

        End If
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        ErrorProvider1.SetError(DataGridView1, "")
        ErrorProvider1.SetError(TextBox1, "")
        DataGridView1.ClearSelection()
        TextBox1.Text = ""
        TextBox1.Select()
        If RadioButton3.Checked = True Then
            TextBox1.Enabled = False
        Else
            TextBox1.Enabled = True

        End If
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        ErrorProvider1.SetError(DataGridView1, "")
        ErrorProvider1.SetError(TextBox1, "")
        DataGridView1.ClearSelection()
        TextBox1.Text = ""
        TextBox1.Select()
        If RadioButton3.Checked = True Then
            TextBox1.Enabled = False
        Else
            TextBox1.Enabled = True

        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        'Enterキーで実行ボタンへ
        If e.KeyCode = Keys.Enter And (RadioButton1.Checked = True Or RadioButton2.Checked = True) Then
            If TextBox1.Text <> "" Then
                Button2.Focus()
            End If
        End If
    End Sub
End Class
