''' <summary>
''' Maintains the zaiko rows whose zaikei converts to a number from 50 to 98, shown in
''' DataGridView3, while DataGridView1 holds the b_class table as a code-to-name lookup for
''' ComboBox1 and for the category column. Load reads b_class first and then calls db_yomikomi to
''' load and format the zaiko grid. Clicking a cell copies that row into the edit boxes, and Button1
''' steps through rows whose name matches. Button3 either edits or deletes the selected row,
''' depending on the radio buttons: changes go into the bound DataTable, db_save turns row states
''' into UPDATE or DELETE statements on zaiko, and rows with the same knpplus in tana, go_out and
''' yakhot are then updated or deleted. Each save ends with db_yomikomi and all_clear, so the grid
''' is reloaded and the edit boxes and search state are reset.
''' </summary>
Public Class Form44

    ''' <summary>
    ''' Row index where the next Button1 search resumes; it returns to 0 when the search text
    ''' changes, when the search runs past the last row, and in all_clear.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    ''' <summary>
    ''' Text of the last search, compared with TextBox1 so that new text restarts the search from
    ''' row 0.
    ''' </summary>
    Public kensaku_moji As String = ""

    ''' <summary>
    ''' Closing this way still goes through Form44_FormClosing and its confirmation.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves on only when the box holds text; the same rule chains TextBox2 to TextBox3 to
    ''' TextBox4 to TextBox5 to ComboBox1, and an empty box keeps the focus.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TextBox4.Text <> "" Then
                TextBox5.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps digits, backspace and the period; any other key beeps and is dropped by setting
    ''' Handled, so it never reaches the box.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        If ((e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack) And e.KeyChar <> "."c Then
            Beep()
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TextBox5.Text <> "" Then
                ComboBox1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox4: both price boxes accept only digits, backspace and the period as
    ''' typed keys.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        If ((e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack) And e.KeyChar <> "."c Then
            Beep()
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Enter in the search box moves focus to Button1, so a second Enter clicks it and runs the
    ''' search; nothing happens while the box is empty.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TextBox1.Text <> "" Then
                Button1.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TextBox2.Text <> "" Then
                TextBox3.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TextBox3.Text <> "" Then
                TextBox4.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every way of closing asks first; answering No cancels the close, and Form6 is re-enabled
    ''' only when the close goes ahead.
    ''' </summary>
    Private Sub Form44_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If MsgBox("画面を閉じますか", MsgBoxStyle.YesNo, "薬価収載品外ﾏｽﾀﾒﾝﾃ") = MsgBoxResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        Form6.Enabled = True
    End Sub


    ''' <summary>
    ''' b_class must be in DataGridView1 before db_yomikomi runs, because the category column and
    ''' the ComboBox1 reset in db_yomikomi read that grid.
    ''' </summary>
    Private Sub Form44_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load


        '分類コード表示
        Dim oleDbConnection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim oleDbCommand As System.Data.OleDb.OleDbCommand
        Dim oleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim dataTable As System.Data.DataTable
        Dim i As Integer


        oleDbCommand = oleDbConnection.CreateCommand
        oleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(oleDbCommand)
        dataTable = New System.Data.DataTable



        oleDbCommand.CommandText = "SELECT * FROM b_class"
        ' Fill opens and closes the connection itself, so no Open call is needed here.
        oleDbDataAdapter.Fill(dataTable)

        DataGridView1.DataSource = dataTable
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells

        dataTable.Dispose()
        oleDbDataAdapter.Dispose()
        oleDbCommand.Dispose()
        oleDbConnection.Dispose()

        ' ComboBox1 lists only the names (column 1), in b_class order; the codes stay in
        ' DataGridView1, where no_bunrui_name and no_bunrui_bangou look them up.
        For i = 0 To Me.DataGridView1.RowCount - 1
            ComboBox1.Items.Add(DataGridView1.Item(1, i).Value)
        Next

        Call db_yomikomi()

        TextBox1.Select()


    End Sub

    ''' <summary>
    ''' Linear scan of DataGridView1 for the first row whose code cell equals id, returning that
    ''' row's name cell; if id equals the code in row 3, the result is row 3's name. No match
    ''' returns "", which db_yomikomi treats as "no b_class name".
    ''' </summary>
    Private Function no_bunrui_name(ByVal id As String) As String
        Dim result As String = ""

        For i = 0 To Me.DataGridView1.RowCount - 1
            If DataGridView1.Item(0, i).Value = id Then
                result = DataGridView1.Item(1, i).Value
                Exit For
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' Reverse of no_bunrui_name: the first row whose name cell equals bunrui_name gives its code.
    ''' ComboBox1 text that is not a listed name yields "", and Button3 then stores "" as zaikei.
    ''' </summary>
    Private Function no_bunrui_bangou(ByVal bunrui_name As String) As String
        Dim result As String = ""

        For i = 0 To Me.DataGridView1.RowCount - 1
            If DataGridView1.Item(1, i).Value = bunrui_name Then
                result = DataGridView1.Item(0, i).Value
                Exit For
            End If
        Next

        Return result

    End Function

    Private Sub DataGridView3_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView3.CellClick

        Dim selectedCellCount As Integer
        selectedCellCount = DataGridView3.SelectedCells.Count

        If selectedCellCount > 0 Then

            ' A visible Label2 shows that a row is loaded for editing; all_clear hides it again.
            Label2.Visible = True

            ' Cells are read by zaiko column position: 0 code, 1 name, 3 unit, 5 selling price, 6
            ' purchase price, 8 category code. Label2 keeps the code as the key for every later
            ' UPDATE.
            Label2.Text = DataGridView3.SelectedCells(0).Value
            TextBox2.Text = DataGridView3.SelectedCells(1).Value
            TextBox3.Text = DataGridView3.SelectedCells(3).Value
            TextBox4.Text = DataGridView3.SelectedCells(5).Value
            TextBox5.Text = DataGridView3.SelectedCells(6).Value
            ComboBox1.Text = no_bunrui_name(DataGridView3.SelectedCells(8).Value)

            ' Focus goes to the name box so Enter can walk through the edit fields from there.
            TextBox2.Select()


        End If

    End Sub


    ''' <summary>
    ''' Resets the edit boxes, error marks and search position through all_clear without touching
    ''' the database.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        Call all_clear()
        TextBox1.Select()
    End Sub



    ''' <summary>
    ''' RadioButton1 selects the edit branch and RadioButton2 the delete branch; with no selected
    ''' cell in DataGridView3, neither branch runs.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click


        Dim selectedCellCount As Integer
        selectedCellCount = DataGridView3.SelectedCells.Count

        If RadioButton1.Checked = True And selectedCellCount > 0 Then

            ' err_flg collects every failing check, so all error marks appear together before the
            ' handler leaves.
            Dim err_flg As Integer
            err_flg = 0

            ' The checks run bottom-up and each calls Select, so focus ends on the topmost empty
            ' field: with both name and unit empty it lands in TextBox2. Only one of the two
            ' prices is required.
            If TextBox5.Text = "" And TextBox4.Text = "" Then
                ErrorProvider1.SetError(TextBox4, "売価、仕入値のどちらかは入力してください")
                err_flg = 1
                TextBox4.Select()
            End If

            If TextBox3.Text = "" Then
                ErrorProvider1.SetError(TextBox3, "包装単位を入力してください")
                err_flg = 1
                TextBox3.Select()
            End If

            If TextBox2.Text = "" Then
                ErrorProvider1.SetError(TextBox2, "商品名を入力してください")
                err_flg = 1
                TextBox2.Select()
            End If

            If err_flg = 1 Then
                Exit Sub
            End If

            If MsgBox("修正しますか", MsgBoxStyle.OkCancel, "修正") = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ''zaiko
            Dim dataRow As System.Data.DataRow
            dataRow = DirectCast(DataGridView3.CurrentRow.DataBoundItem, System.Data.DataRowView).Row

            ' Edits go into the bound DataTable so db_save sees the row as Modified; db_save
            ' writes only Modified and Deleted rows. The row is taken from the grid row itself,
            ' which stays right after a sort.
            dataRow.Item("yakname") = TextBox2.Text
            dataRow.Item("yakunit") = TextBox3.Text
            dataRow.Item("yakcost") = TextBox4.Text
            dataRow.Item("s_cost") = TextBox5.Text
            dataRow.Item("zaikei") = no_bunrui_bangou(ComboBox1.Text)
            ' The grid may hold the current row in an edit; ending it makes the row Modified.
            dataRow.EndEdit()

            ' zaiko is written by db_save before the tana, go_out and yakhot statements below run.
            Call db_save()

            ''tanana update
            Dim oleDbConnection_tana As OleDb.OleDbConnection
            Dim oleDbCommand_tana As OleDb.OleDbCommand
            Dim sql_tana As String

            ' The code held in Label2 keys the updates in all three tables; tana receives only the
            ' name, and go_out the name and unit.
            oleDbConnection_tana = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            oleDbCommand_tana = oleDbConnection_tana.CreateCommand()

            sql_tana = "UPDATE tana SET yakname= ?" & _
            " WHERE knpplus = ?"

            oleDbCommand_tana.CommandText = sql_tana
            ' OleDb parameters are positional, so the AddWithValue order must follow the ? marks;
            ' the "?" names play no part.
            oleDbCommand_tana.Parameters.AddWithValue("?", TextBox2.Text)
            oleDbCommand_tana.Parameters.AddWithValue("?", Label2.Text)

            oleDbConnection_tana.Open()
            oleDbCommand_tana.ExecuteNonQuery()
            oleDbConnection_tana.Close()


            ''go_out update
            Dim oleDbConnection_go_out As System.Data.OleDb.OleDbConnection
            Dim oleDbCommand_go_out As System.Data.OleDb.OleDbCommand
            Dim sql_go_out As String

            oleDbConnection_go_out = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            oleDbCommand_go_out = oleDbConnection_go_out.CreateCommand()

            sql_go_out = "UPDATE go_out SET yakname= ?" & _
            ", yakunit= ?" & _
            " WHERE knpplus = ?"

            oleDbCommand_go_out.CommandText = sql_go_out
            oleDbCommand_go_out.Parameters.AddWithValue("?", TextBox2.Text)
            oleDbCommand_go_out.Parameters.AddWithValue("?", TextBox3.Text)
            oleDbCommand_go_out.Parameters.AddWithValue("?", Label2.Text)

            oleDbConnection_go_out.Open()
            oleDbCommand_go_out.ExecuteNonQuery()
            oleDbConnection_go_out.Close()

            ''yakhot update 
            Dim oleDbConnection_sire As System.Data.OleDb.OleDbConnection
            Dim oleDbCommand_sire As System.Data.OleDb.OleDbCommand
            Dim sql_sire As String

            oleDbConnection_sire = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            oleDbCommand_sire = oleDbConnection_sire.CreateCommand()

            ' yakhot receives both prices: d_price takes TextBox5, the value saved as s_cost in
            ' zaiko, and yakcost takes TextBox4.
            sql_sire = "UPDATE yakhot SET yakname= ?" & _
            ", yakunit= ?" & _
            ", d_price= ?" & _
            ", yakcost= ?" & _
            " WHERE knpplus = ?"

            oleDbCommand_sire.CommandText = sql_sire
            oleDbCommand_sire.Parameters.AddWithValue("?", TextBox2.Text)
            oleDbCommand_sire.Parameters.AddWithValue("?", TextBox3.Text)
            oleDbCommand_sire.Parameters.AddWithValue("?", TextBox5.Text)
            oleDbCommand_sire.Parameters.AddWithValue("?", TextBox4.Text)
            oleDbCommand_sire.Parameters.AddWithValue("?", Label2.Text)

            oleDbConnection_sire.Open()
            oleDbCommand_sire.ExecuteNonQuery()
            oleDbConnection_sire.Close()


            '画面更新
            Call db_yomikomi()
            Call all_clear()
        End If

        If RadioButton2.Checked = True And selectedCellCount > 0 Then
            If MsgBox("削除しますか", MsgBoxStyle.OkCancel, "削除") = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ''zaiko
            ' The selected row is deleted, whether picked by a click or found by the search, and
            ' its own code is the yakhot key.
            Dim dataRow As System.Data.DataRow
            dataRow = DirectCast(DataGridView3.SelectedCells(0).OwningRow.DataBoundItem, System.Data.DataRowView).Row
            ' The code is read before Delete, because once the row is deleted its current values
            ' can no longer be read.
            Dim knpplus As String = dataRow("knpplus").ToString()
            dataRow.Delete()
            Call db_save()


            ''yakhot 
            Dim oleDbConnection_sire As System.Data.OleDb.OleDbConnection
            Dim oleDbCommand_sire As System.Data.OleDb.OleDbCommand
            Dim sql_sire As String

            oleDbConnection_sire = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            oleDbCommand_sire = oleDbConnection_sire.CreateCommand()

            ' In delete mode only zaiko and yakhot rows are removed; tana and go_out are not
            ' changed.
            sql_sire = "DELETE FROM yakhot WHERE knpplus = ?"

            oleDbCommand_sire.CommandText = sql_sire
            oleDbCommand_sire.Parameters.AddWithValue("?", knpplus)

            oleDbConnection_sire.Open()
            oleDbCommand_sire.ExecuteNonQuery()
            oleDbConnection_sire.Close()


            '画面関連
            Call db_yomikomi()
            Call all_clear()
        End If


    End Sub


    ''' <summary>
    ''' Walks every row of the DataTable bound to DataGridView3 and runs one statement per Deleted
    ''' or Modified row, opening and closing the connection around each statement; Added and
    ''' Unchanged rows are skipped. It never calls AcceptChanges, so row states stay as they are
    ''' until db_yomikomi replaces the table.
    ''' </summary>
    Public Sub db_save()

        Dim oleDbConnection As System.Data.OleDb.OleDbConnection
        Dim oleDbCommand As System.Data.OleDb.OleDbCommand
        Dim dataTable As System.Data.DataTable
        Dim dataRow As System.Data.DataRow

        Dim sql As String

        oleDbConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        oleDbCommand = oleDbConnection.CreateCommand()

        dataTable = DirectCast(Me.DataGridView3.DataSource, System.Data.DataTable)

        For Each dataRow In dataTable.Rows
            sql = ""
            ' The same command object is reused for every row, so the previous row's parameters
            ' must be cleared first.
            oleDbCommand.Parameters.Clear()
            Select Case dataRow.RowState
                Case System.Data.DataRowState.Deleted
                    sql = "DELETE FROM zaiko WHERE "
                    sql &= " knpplus = ?"
                    ' A deleted row exposes only its Original version; reading the current value
                    ' would throw.
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("knpplus", System.Data.DataRowVersion.Original).ToString())

                Case System.Data.DataRowState.Modified
                    sql = "UPDATE zaiko SET "
                    sql &= " yakname = ?, "
                    sql &= " yakunit = ?, "
                    sql &= " yakcost = ?, "
                    sql &= " s_cost = ?, "
                    sql &= " zaikei = ? "
                    sql &= " WHERE "
                    sql &= " knpplus = ?"
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("yakname").ToString())
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("yakunit").ToString())
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("yakcost").ToString())
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("s_cost").ToString())
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("zaikei").ToString())
                    ' The WHERE clause uses the Original code, so the row is found by the key it
                    ' was loaded with.
                    oleDbCommand.Parameters.AddWithValue("?", dataRow("knpplus", System.Data.DataRowVersion.Original).ToString())

                Case System.Data.DataRowState.Added
                    'わざわざ追加(Add)しない！

                Case Else
                    'なにもしない

            End Select

            ' sql stays "" for the skipped row states, so no empty statement is executed.
            If sql <> "" Then
                oleDbCommand.CommandText = sql
                oleDbConnection.Open()
                oleDbCommand.ExecuteNonQuery()
                oleDbConnection.Close()
            End If

        Next
        dataTable.Dispose()
        oleDbCommand.Dispose()
        oleDbConnection.Dispose()

    End Sub


    ''' <summary>
    ''' Returns the form to its idle state: no error marks, the search restarting at row 0, Label2
    ''' hidden, the edit boxes empty, the category box showing the first b_class name and no grid
    ''' row selected. The radio mode and the Enabled states of the boxes are left unchanged.
    ''' </summary>
    Public Sub all_clear()

        ErrorProvider1.SetError(TextBox2, "")
        ErrorProvider1.SetError(TextBox3, "")
        ErrorProvider1.SetError(TextBox4, "")
        ErrorProvider1.SetError(TextBox5, "")

        kensaku_gyou = 0
        kensaku_moji = ""

        Label2.Text = ""
        Label2.Visible = False
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""

        ' Guards against an empty b_class table, where Item(1, 0) would be out of range.
        If DataGridView1.RowCount > 0 Then
            ComboBox1.Text = DataGridView1.Item(1, 0).Value
            ComboBox1.SelectionLength = 0
        End If
        DataGridView3.ClearSelection()

    End Sub

    ''' <summary>
    ''' Reloads zaiko into DataGridView3 and replaces its DataSource, then formats the grid by
    ''' column position and fills the extra category column row by row.
    ''' </summary>
    Public Sub db_yomikomi()
        Dim oleDbConnection As System.Data.OleDb.OleDbConnection
        Dim oleDbCommand As System.Data.OleDb.OleDbCommand
        Dim oleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim dataTable As System.Data.DataTable

        oleDbConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        oleDbCommand = oleDbConnection.CreateCommand()
        oleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(oleDbCommand)
        dataTable = New System.Data.DataTable

        ' The bounds are concatenated into fixed text, giving "CInt(zaikei) >=50 AND CInt(zaikei)
        ' <=98": a zaikei of "55" is listed, while "7" or "99" is not. Sorting on the converted
        ' number puts 50 before 98, and names are alphabetical within each code.
        oleDbCommand.CommandText = "SELECT * FROM zaiko WHERE CInt(zaikei) >=" & 50 & " AND CInt(zaikei) <=" & 98 & " ORDER BY CInt(zaikei),yakname"
        oleDbDataAdapter.Fill(dataTable)
        dataTable.Columns.Add("fukyou")
        DataGridView3.DataSource = dataTable
        Me.DataGridView3.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        dataTable.Dispose()
        oleDbDataAdapter.Dispose()
        oleDbCommand.Dispose()
        oleDbConnection.Dispose()

        ' Columns are addressed by position, so these settings depend on SELECT * returning
        ' zaiko's columns in table order, with at least 13 of them.
        DataGridView3.Columns(1).HeaderText = "商品名"
        DataGridView3.Columns(1).Width = 250
        DataGridView3.Columns(2).HeaderText = "在庫数"
        DataGridView3.Columns(2).Width = 80
        DataGridView3.Columns(3).HeaderText = "単位"
        DataGridView3.Columns(3).Width = 70
        DataGridView3.Columns(7).HeaderText = "経過措置"
        DataGridView3.Columns(7).Width = 80
        DataGridView3.Columns(5).HeaderText = "売値"
        DataGridView3.Columns(5).Width = 70
        DataGridView3.Columns(0).HeaderText = "商品コード"
        DataGridView3.Columns(0).Width = 95
        DataGridView3.Columns(6).HeaderText = "仕入値"
        DataGridView3.Columns(6).Width = 70


        DataGridView3.Columns(2).Visible = False
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(7).Visible = False
        DataGridView3.Columns(8).Visible = False
        DataGridView3.Columns(9).Visible = False
        DataGridView3.Columns(10).Visible = False
        DataGridView3.Columns(11).Visible = False
        DataGridView3.Columns(12).Visible = False

        System.Console.WriteLine(DataGridView3.Columns(5).DisplayIndex)
        ' Moving the prices to display positions 2 and 3, and the category column to 0 below,
        ' gives the visible order category, code, name, selling price, purchase price, unit.
        DataGridView3.Columns(5).DisplayIndex = 2
        System.Console.WriteLine(DataGridView3.Columns(6).DisplayIndex)
        DataGridView3.Columns(6).DisplayIndex = 3


        ''医薬分類設定
        ' The added fukyou column gets index 13 and exists only in memory; db_save never writes
        ' it. It is then shown first.
        DataGridView3.Columns(13).HeaderText = "分類"
        DataGridView3.Columns(13).Width = 80

        Dim i As Integer

        For i = 0 To DataGridView3.RowCount - 1
            ' Fixed codes are tested first, so "1", "3", "4", "6", "7", "8", "9" and "99" get
            ' their built-in labels even if b_class names them. Any other code takes its b_class
            ' name when one is found, and "他" otherwise.
            If DataGridView3.Item(8, i).Value = "1" Then    'bunrui cols
                DataGridView3.Item(13, i).Value = "内服"    'fukyou cols
            ElseIf DataGridView3.Item(8, i).Value = "3" Or DataGridView3.Item(8, i).Value = "6" Then ''3 nurisi, 6md
                DataGridView3.Item(13, i).Value = "外用"
            ElseIf DataGridView3.Item(8, i).Value = "8" Then   '8 dental
                DataGridView3.Item(13, i).Value = "歯科" '歯科用
            ElseIf DataGridView3.Item(8, i).Value = "4" Then       '4 chusya
                DataGridView3.Item(13, i).Value = "注射"
            ElseIf DataGridView3.Item(8, i).Value = "7" Then       '7 zairyo
                DataGridView3.Item(13, i).Value = "材料"
            ElseIf DataGridView3.Item(8, i).Value = "9" Then       '9 jihi
                DataGridView3.Item(13, i).Value = "自費"
            ElseIf DataGridView3.Item(8, i).Value = "99" Then       '99 deleted
                DataGridView3.Item(13, i).Value = "削除"
                ' Rows with code "99" are also tinted light pink.
                DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
            ElseIf no_bunrui_name(Trim(DataGridView3.Item(8, i).Value)) <> "" Then       '分類マスタ名が優先
                DataGridView3.Item(13, i).Value = no_bunrui_name(DataGridView3.Item(8, i).Value)
            Else
                DataGridView3.Item(13, i).Value = "他"
            End If
        Next

        System.Console.WriteLine(DataGridView3.Columns(13).DisplayIndex)
        DataGridView3.Columns(13).DisplayIndex = 0

        DataGridView3.ClearSelection()

        ' SelectedIndex 0 shows the first b_class name; the guard is needed because an empty list
        ' has no index 0.
        If DataGridView1.RowCount > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Edit mode enables the edit boxes; both radio handlers then clear the form, so switching
    ''' modes drops any loaded row.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged
        TextBox2.Enabled = True
        TextBox3.Enabled = True
        TextBox4.Enabled = True
        TextBox5.Enabled = True
        ComboBox1.Enabled = True
        Call all_clear()
        TextBox1.Select()

    End Sub

    ''' <summary>
    ''' Delete mode locks the edit boxes, so the row to delete can be picked only by clicking or
    ''' searching.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged
        TextBox2.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        TextBox5.Enabled = False
        ComboBox1.Enabled = False
        Call all_clear()
        TextBox1.Select()

    End Sub


    ''' <summary>
    ''' Each click resumes at kensaku_gyou and selects the next row whose name (column 1) contains
    ''' the text, leaving kensaku_gyou just past that row so the following click finds the next
    ''' match.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        If kensaku_moji <> TextBox1.Text Then
            kensaku_gyou = 0
        End If


        If TextBox1.Text = "" Then
            Exit Sub
        Else
            kensaku_moji = TextBox1.Text
        End If

        Dim henkan_moji As String = ""
        ' Replace with a count of -1 swaps every occurrence, so the text is tried once with the
        ' half-width long-vowel mark turned into a hyphen and once the other way round: typing
        ' "A-1" also finds "Aｰ1".
        henkan_moji = Microsoft.VisualBasic.Replace(TextBox1.Text, "ｰ", "-", 1, -1)

        Dim henkan_moji2 As String = ""
        henkan_moji2 = Microsoft.VisualBasic.Replace(TextBox1.Text, "-", "ｰ", 1, -1)

        Do While kensaku_gyou < DataGridView3.RowCount
            If (DataGridView3.Item(1, kensaku_gyou).Value Like "*" & henkan_moji & "*") Or (DataGridView3.Item(1, kensaku_gyou).Value Like "*" & henkan_moji2 & "*") Then
                DataGridView3.ClearSelection()
                DataGridView3.Rows(kensaku_gyou).Selected = True
                ' Scrolls so that the matching row is the top visible row.
                DataGridView3.FirstDisplayedScrollingRowIndex = kensaku_gyou
                kensaku_gyou += 1
                Exit Do
            End If
            kensaku_gyou += 1
        Loop

        ' This is reached both when nothing further matches and when the match was on the last
        ' row. With 3 rows, a match at row 2 leaves kensaku_gyou at 3, so the end message shows at
        ' once and the next click starts again from row 0.
        If kensaku_gyou = DataGridView3.RowCount Then
            MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
            kensaku_gyou = 0
        End If


    End Sub



End Class
