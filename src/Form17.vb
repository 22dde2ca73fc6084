''' <summary>
''' Shows the yakhot table from the Jet database at Form6.stock_mdb in a grid, and lets the user
''' search it by name, delete a row by JAN code and save edited rows back. Load and search each fill
''' a new DataTable, bind it, and apply the same headers, widths and hidden columns. Delete and save
''' then work on that bound table and write to the database with positional OleDb commands. A
''' deleted row is marked Deleted in the table, so the save, which writes only Modified rows, skips
''' it. kuhaku_ck reports empty cells through the shared ww field, which the save resets before each
''' call.
''' </summary>
Public Class Form17

    ''' <summary>
    ''' Flag for empty cells: kuhaku_ck sets it to 1 but never back to 0, so callers must reset it
    ''' first.
    ''' </summary>
    Public ww As Integer = 0


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Form17_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs however the form closes, by Button1 or by the window's close box, so Form6 is
        ' always enabled again.
        Form6.Enabled = True
    End Sub

    Private Sub Form17_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cn As New System.Data.OleDb.OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
        Dim da As New System.Data.OleDb.OleDbDataAdapter(cm)
        Dim dt As New DataTable()

        ' The column indexes used below depend on the column order that SELECT * returns, and they
        ' need at least eight columns.
        cm.CommandText = "SELECT * FROM yakhot"
        da.Fill(dt)

        DataGridView1.DataSource = dt
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        'リソースの解放
        dt.Dispose()
        da.Dispose()
        cm.Dispose()
        cn.Dispose()

        '列見出し変更
        DataGridView1.Columns(0).HeaderText = "JANコード"
        DataGridView1.Columns(0).Width = 90
        DataGridView1.Columns(1).HeaderText = "基金コード"
        DataGridView1.Columns(1).Width = 85
        DataGridView1.Columns(2).HeaderText = "薬品名"
        DataGridView1.Columns(2).Width = 250
        DataGridView1.Columns(3).HeaderText = "包装"
        DataGridView1.Columns(3).Width = 60
        DataGridView1.Columns(4).HeaderText = "単位"
        DataGridView1.Columns(4).Width = 60
        DataGridView1.Columns(6).HeaderText = "薬価"
        DataGridView1.Columns(6).Width = 60

        ' Only columns 2 and 3 can be edited in the grid. The save still writes every listed field
        ' of a modified row.
        DataGridView1.Columns(0).ReadOnly = True
        DataGridView1.Columns(1).ReadOnly = True
        DataGridView1.Columns(2).ReadOnly = False
        DataGridView1.Columns(3).ReadOnly = False
        DataGridView1.Columns(4).ReadOnly = True
        DataGridView1.Columns(5).ReadOnly = True
        DataGridView1.Columns(6).ReadOnly = True
        DataGridView1.Columns(7).ReadOnly = True


        'Form5用カラム指定
        DataGridView1.Columns(5).Visible = False

        'Form17用カラム指定
        DataGridView1.Columns(7).Visible = False

        If DataGridView1.RowCount > 0 Then
            ' データが１行以上ある場合、０行目を選択しない
            DataGridView1.Rows(0).Selected = False
        Else
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Any error in this handler is skipped and the next statement runs, so the grid setup
        ' below is still attempted.
        On Error Resume Next
        ErrorProvider1.SetError(Button3, "")

        Dim ans As String = ""
        ' After conversion to narrow width, full-width characters become half-width. The two
        ' variants below let one search match a name written with a hyphen or with the
        ' prolonged-sound mark: for input ｱｰﾄ, ans1_s is ｱ-ﾄ and ans1_a stays ｱｰﾄ.
        ans = StrConv(TextBox1.Text, VbStrConv.Narrow)
        Dim ans1_s As String = ""
        ans1_s = Replace(ans, "ｰ", "-")
        Dim ans1_a As String = ""
        ans1_a = Replace(ans, "-", "ｰ")

        Dim cn As New System.Data.OleDb.OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
        Dim da As New System.Data.OleDb.OleDbDataAdapter(cm)
        Dim dt As New DataTable()

        ' OleDb ignores parameter names and binds each ? in the order the parameters are added, so
        ' the order of the two AddWithValue calls must match the query.
        cm.CommandText = "SELECT * From yakhot WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
        cm.Parameters.AddWithValue("@ans1_s", "%" & ans1_s & "%")
        cm.Parameters.AddWithValue("@ans1_a", "%" & ans1_a & "%")
        da.Fill(dt)

        DataGridView1.DataSource = dt
        'リソースの解放
        dt.Dispose()
        da.Dispose()
        cm.Dispose()
        cn.Dispose()

        '列見出し変更
        DataGridView1.Columns(0).HeaderText = "JANコード"
        DataGridView1.Columns(0).Width = 90
        DataGridView1.Columns(1).HeaderText = "基金コード"
        DataGridView1.Columns(1).Width = 85
        DataGridView1.Columns(2).HeaderText = "薬品名"
        DataGridView1.Columns(2).Width = 250
        DataGridView1.Columns(3).HeaderText = "包装"
        DataGridView1.Columns(3).Width = 60
        DataGridView1.Columns(4).HeaderText = "単位"
        DataGridView1.Columns(4).Width = 60
        DataGridView1.Columns(6).HeaderText = "薬価"
        DataGridView1.Columns(6).Width = 60

        'Form5用カラム指定
        DataGridView1.Columns(5).Visible = False

        'Form17用カラム指定
        DataGridView1.Columns(7).Visible = False

        If DataGridView1.RowCount > 0 Then
            ' データが１行以上ある場合、０行目を選択しない
            DataGridView1.Rows(0).Selected = False
        Else
        End If

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter only moves focus to Button3. The search runs when the user then activates that
        ' button.
        If e.KeyCode = Keys.Enter Then
            Button3.Focus()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ErrorProvider1.SetError(Button3, "")

        Dim ans As Long
        ' The row to delete comes from the first selected cell, and its key is the value in column
        ' 0 of that row.
        If DataGridView1.SelectedCells.Count > 0 Then
            ans = MsgBox("削除してよろしいですか", MsgBoxStyle.YesNo, "JANコード削除")
            If ans = MsgBoxResult.Yes Then
                Dim cn As New System.Data.OleDb.OleDbConnection( _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                Dim dt As DataTable = CType(DataGridView1.DataSource, DataTable)
                Dim query As String = ""
                query = "DELETE FROM yakhot WHERE jan_code = ?"

                cm.CommandText = query
                cm.Parameters.AddWithValue("@jan_code", DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value)

                cn.Open()
                Try
                    ' Finally closes the connection even if the DELETE throws.
                    cm.ExecuteNonQuery()
                Finally
                    cn.Close()
                End Try

                'リソースの解放
                dt.Dispose()
                cm.Dispose()
                cn.Dispose()


                ' Deletes the matching row from the bound view, so the grid updates without a new
                ' query. The row becomes Deleted in the table, so a later save skips it.
                For i As Integer = 0 To DataGridView1.RowCount - 1 Step 1
                    If DataGridView1(0, i).Value = DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value Then
                        CType(DataGridView1.DataSource, DataTable).DefaultView.Delete(i)
                        Exit For
                    End If
                Next

                MessageBox.Show("削除しました", "JANコード削除")
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ErrorProvider1.SetError(Button3, "")

        ww = 0
        kuhaku_ck()
        If ww = 1 Then
            ErrorProvider1.SetError(Button3, "セルの空白の箇所に入力してください")
            Exit Sub
        End If

        Dim kenkai2 As Integer = 0
        Dim ans As Long
        Dim cn As New System.Data.OleDb.OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
        ' The grid's DataSource must be the DataTable bound by Load or by the search.
        Dim dt As DataTable = CType(DataGridView1.DataSource, DataTable)
        ' The row being edited reaches the table only when its edit ends.
        BindingContext(dt).EndCurrentEdit()
        For Each row As DataRow In dt.Rows
            Dim query As String = ""

            Select Case row.RowState
                ' Only rows edited since the table was filled are written. Rows that are
                ' Unchanged, Added or Deleted issue no command.
                Case DataRowState.Modified
                    query = "UPDATE yakhot SET knpplus = ?," & _
                    " yakname = ?," & _
                    " souryou = ?," & _
                    " yakunit = ?," & _
                    " yakcost = ?" & _
                    " WHERE jan_code = ?"

                    ' One command object is reused for every row, so its parameters are cleared
                    ' first. Otherwise the six values would pile up from earlier rows.
                    cm.Parameters.Clear()
                    cm.Parameters.AddWithValue("@knpplus", row.Item("knpplus"))
                    cm.Parameters.AddWithValue("@yakname", row.Item("yakname"))
                    cm.Parameters.AddWithValue("@souryou", row.Item("souryou"))
                    cm.Parameters.AddWithValue("@yakunit", row.Item("yakunit"))
                    cm.Parameters.AddWithValue("@yakcost", row.Item("yakcost"))
                    ' The Original version of jan_code finds the stored row even if the key was
                    ' changed in the table.
                    cm.Parameters.AddWithValue("@jan_code", row.Item("jan_code", DataRowVersion.Original))

                    ' Marks that at least one row was written, so the confirmation appears only
                    ' after a real save.
                    kenkai2 = 1
                    cm.CommandText = query

                    ' The connection is opened and closed once for each modified row, and Finally
                    ' closes it even if the update throws.
                    cn.Open()
                    Try
                        cm.ExecuteNonQuery()
                    Finally
                        cn.Close()
                    End Try
            End Select


        Next

        If kenkai2 = 1 Then
            ans = MsgBox("保存しました", MsgBoxStyle.OkOnly, "JANコード編集")
        End If
    End Sub

    '2/22(月)追記
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        '編集のために表示されているコントロールがDataGridViewTextBoxEditingControlか調べる
        'DataGridViewComboBoxColumnの場合はDataGridViewComboBoxEditingControlとなる
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then

            ' The grid reuses one editing TextBox across cells. Removing the handler first keeps
            ' it from being added twice, and it also takes the digit filter off when editing moves
            ' to a column that isn't filtered.
            Dim dgv As DataGridView = CType(sender, DataGridView)

            'イベントハンドラを削除
            '※何度も追加しないようにするため
            RemoveHandler CType(e.Control, DataGridViewTextBoxEditingControl).KeyPress, AddressOf dataGridViewTextBox_KeyPress

            '数値の列のとき
            If dgv.CurrentCell.OwningColumn.Index = 6 Then
                'イベントハンドラを追加
                AddHandler CType(e.Control, DataGridViewTextBoxEditingControl).KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If

            ' Column 3 gets the same digit filter as column 6.
            If dgv.CurrentCell.OwningColumn.Index = 3 Then
                'イベントハンドラを追加
                AddHandler CType(e.Control, DataGridViewTextBoxEditingControl).KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If



        End If


    End Sub

    '2/22(月)追記
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Allows digits 0 to 9, backspace and the decimal point. Any other key beeps and is
        ' discarded, but pasted text is not checked.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack And e.KeyChar <> "."c Then
            Beep()
            e.Handled = True
        End If
    End Sub

    '3/19(水)追記
    Private Sub kuhaku_ck()
        Dim i As Integer
        ' Stops at the first row with empty text in columns 0 to 4 or 6. Hidden columns 5 and 7
        ' may stay empty.
        For i = 0 To DataGridView1.RowCount - 1 Step 1
            If DataGridView1(0, i).Value.ToString = "" Or _
                DataGridView1(1, i).Value.ToString = "" Or _
                DataGridView1(2, i).Value.ToString = "" Or _
                DataGridView1(3, i).Value.ToString = "" Or _
                DataGridView1(4, i).Value.ToString = "" Or _
                DataGridView1(6, i).Value.ToString = "" Then

                ww = 1

                Exit For
            Else

            End If
        Next
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ErrorProvider1.SetError(Button3, "")

        ' Removes every grid column, which leaves the grid empty until the next search rebinds a
        ' table.
        DataGridView1.Columns.Clear()

        TextBox1.Focus()
    End Sub
End Class
