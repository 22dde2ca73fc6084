' Lets a user find a drug, see its stock on hand and book an incoming quantity against it. With
' CheckBox1 clear, Button1 searches the zaiko table and DataGridView1 lists drugs already in
' stock. With it set, Button1 scans the master CSV at dir_csv and DataGridView3 lists drugs that
' can be newly registered. A double-click, Enter or Button5 loads the selected row into knp and
' the labels and fills TextBox2 from zaiko, go_out and the dispensing history; Button2 then writes
' go_out and all_go_out rows, plus zaiko and tana rows for a new drug. Dates pass between handlers
' as text made by hizuke_h and hizuke_h_h and are compared as plain strings, while Form6 supplies
' the database paths and calender_start.
Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Imports System.IO

Public Class Form3

    Public knp1 As String = ""
    ''' <summary>
    ''' Code of the drug loaded last by a double-click, Enter or Button5. Button2 books against this
    ''' value, not the grid's current row, and in new-drug mode uses it to select the matching
    ''' DataGridView3 row again. The load handlers also use it as the key of their zaiko and go_out
    ''' lookups.
    ''' </summary>
    Public knp As String = ""
    ''' <summary>
    ''' Stock amount last read from zaiko for the loaded drug, taken through Val, so an empty or
    ''' missing value becomes 0.
    ''' </summary>
    Public kazu As Decimal = 0
    ''' <summary>
    ''' Set only when a DataGridView3 row is loaded, from what ExecuteScalar returns: the amount of
    ''' the first matching go_out row, not a total of all of them.
    ''' </summary>
    Public kazu_goout As Decimal = 0
    ''' <summary>
    ''' Master CSV in the user's Documents folder, read as Shift-JIS one record per line. Fields are
    ''' addressed by fixed position: 2 code, 4 name, 6 search key, 9 unit, 11 cost, 27 zaikei and 33
    ''' limit date.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\医薬品マスター.csv"

    ''' <summary>
    ''' Runs the search in the mode chosen by CheckBox1, after clearing the loaded drug and
    ''' disabling TextBox3. Because Button2 does nothing while TextBox3 is empty, nothing can be
    ''' booked until a row from the new results is loaded.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Text = ""
        Label1.Visible = False
        Label5.Text = ""
        Label5.Visible = False
        Label6.Text = ""
        Label6.Visible = False
        Label7.Text = ""
        Label7.Visible = False

        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox3.Enabled = False

        If CheckBox1.Checked = False Then

            Me.Cursor = Cursors.WaitCursor

            DataGridView1.Columns.Clear()

            ' StrConv with Narrow turns full-width characters into half-width ones, so a query
            ' typed in full-width still matches names stored half-width.
            Dim s As String = StrConv(TextBox1.Text, VbStrConv.Narrow)

            Dim s_hyphen As String = ""

            ' The two variants swap the half-width long-vowel mark and the ASCII hyphen in
            ' opposite directions, so a name stored with either character is found whichever one
            ' was typed; typing ｶｰ also searches ｶ-.
            s_hyphen = Replace(s, "ｰ", "-")

            Dim s_chouon As String = ""

            s_chouon = Replace(s, "-", "ｰ")

            'DataGridView1の表示
            Dim Connection1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            ' Each query in this form gets its own connection, opened and closed around a single
            ' command or left to the adapter, which opens and closes it itself during Fill.
            Dim Command1 As OleDbCommand = Connection1.CreateCommand
            Dim Adapter1 As New OleDbDataAdapter(Command1)

            Dim Datset1 As New System.Data.DataTable
            ' OleDb parameters are positional, so the two ? marks take the two AddWithValue values
            ' in order. The % wildcards let the text appear anywhere in yakname, and an empty
            ' search box gives %% and lists every row that has a yakname.
            Command1.CommandText = "SELECT knpplus,yakname,yakunit,yakcost,limit From zaiko WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
            Command1.Parameters.AddWithValue("?", "%" + s_hyphen + "%")
            Command1.Parameters.AddWithValue("?", "%" + s_chouon + "%")
            Adapter1.Fill(Datset1)
            DataGridView1.DataSource = Datset1

            Datset1.Dispose()
            Adapter1.Dispose()
            Command1.Dispose()
            Connection1.Dispose()

            ' Generated columns follow the SELECT list (knpplus, yakname, yakunit, yakcost,
            ' limit), so index 4 is the limit column that color_ck1 reads and index 0 the code the
            ' load handlers take.
            DataGridView1.Columns.Item(1).HeaderText = "薬品名"
            DataGridView1.Columns.Item(1).Width = 250
            DataGridView1.Columns.Item(0).HeaderText = "基金コード"
            DataGridView1.Columns.Item(0).Width = 85
            DataGridView1.Columns.Item(2).HeaderText = "単位"
            DataGridView1.Columns.Item(2).Width = 60
            DataGridView1.Columns.Item(3).HeaderText = "薬価"
            DataGridView1.Columns.Item(3).Width = 60
            DataGridView1.Columns.Item(4).HeaderText = "経過措置"
            DataGridView1.Columns.Item(4).Width = 80

            ' Colouring runs after binding because color_ck1 walks the rows now in the grid. Focus
            ' moves to the grid only when there is a row to pick.
            color_ck1()
            If DataGridView1.RowCount > 0 Then
                DataGridView1.Focus()
            End If
            Me.Cursor = Cursors.Default

        ElseIf CheckBox1.Checked = True Then

            ' In this mode an empty box only returns focus to TextBox1 and skips the CSV scan. The
            ' stock search would instead list everything.
            If TextBox1.Text <> "" Then

                Me.Cursor = Cursors.WaitCursor

                DataGridView3.Columns.Clear()

                Dim s As String = ""

                s = StrConv(TextBox1.Text, VbStrConv.Narrow)

                ' This grid is unbound. Five columns are added by hand in the stock search's
                ' order, plus column 5 for the zaikei value, which is filled but hidden at the end
                ' and later read by Button2.
                DataGridView3.Columns.Add(1, "knpplus")
                DataGridView3.Columns.Add(1, "yakname")
                DataGridView3.Columns.Add(1, "yakunit")
                DataGridView3.Columns.Add(1, "yakcost")
                DataGridView3.Columns.Add(1, "limit")

                DataGridView3.Columns.Add(1, "zaikei")

                DataGridView3.Columns.Item(5).HeaderText = "zaikei"

                DataGridView3.Columns.Item(1).HeaderText = "薬品名"
                DataGridView3.Columns.Item(1).Width = 250
                DataGridView3.Columns.Item(0).HeaderText = "基金コード"
                DataGridView3.Columns.Item(0).Width = 85
                DataGridView3.Columns.Item(2).HeaderText = "単位"
                DataGridView3.Columns.Item(2).Width = 60
                DataGridView3.Columns.Item(3).HeaderText = "薬価"
                DataGridView3.Columns.Item(3).Width = 60
                DataGridView3.Columns.Item(4).HeaderText = "経過措置"
                DataGridView3.Columns.Item(4).Width = 80

                Dim i As Integer = 0
                ' i counts only the rows that matched, so it is the index of the row Rows.Add has
                ' just appended, and the cells of that row are then filled by position.
                Dim sr As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))

                ' 最後まで読み込む
                Dim line1 As String = sr.ReadLine
                ' ReadLine returns Nothing at the end of the file, which ends the loop. An empty
                ' line is not Nothing, so it is still split.
                Do While Not IsNothing(line1)

                    ' 行の文字列を , で分割する
                    Dim data1 As String() = line1.Split(CChar(","))

                    Dim knp_plus As String = data1(2)
                    knp_plus = knp_plus.Replace("""", "")

                    Dim yak_name As String = data1(4)
                    ' Only the display name is narrowed. Matching below uses the search key field
                    ' from position 6, compared with the narrowed query.
                    yak_name = StrConv(yak_name.Replace("""", ""), VbStrConv.Narrow)

                    Dim yak_unit As String = data1(9)
                    yak_unit = yak_unit.Replace("""", "")

                    Dim yak_cost As String = data1(11)
                    yak_cost = yak_cost.Replace("""", "")

                    Dim limit As String = data1(33)
                    limit = limit.Replace("""", "")

                    Dim yak_name_key As String = data1(6)
                    yak_name_key = yak_name_key.Replace("""", "")

                    Dim zaikei As String = data1(27)
                    zaikei = zaikei.Replace("""", "")

                    ' VB Like with * on both sides is a contains test. Characters such as ?, # and
                    ' [ in the query act as Like pattern symbols, not as literal text.
                    If yak_name_key Like "*" + s + "*" Then

                        DataGridView3.Rows.Add()

                        DataGridView3(0, i).Value = knp_plus
                        DataGridView3(1, i).Value = yak_name
                        DataGridView3(2, i).Value = yak_unit
                        DataGridView3(3, i).Value = yak_cost
                        ' The raw eight-digit limit is converted for display, so 20200401 becomes
                        ' R02/04/01 and 0 becomes empty (see hizuke_h_h). The converted text is
                        ' what color_ck compares and what Button2 stores in zaiko.
                        DataGridView3(4, i).Value = hizuke_h_h(limit)
                        DataGridView3(5, i).Value = zaikei
                        i = i + 1
                    End If

                    line1 = sr.ReadLine
                Loop

                ' The reader is closed only after the loop ends normally; the file is opened again
                ' on each search.
                sr.Close()

                ' color_ck must run before saiyou_ck. Both set the row BackColor, so the light
                ' blue for codes already in zaiko replaces the pink or yellow limit colour.
                color_ck()

                saiyou_ck()

                ' Column 5 is hidden only after it has been filled and keeps its values, which
                ' Button2 reads through SelectedCells(5).
                DataGridView3.Columns.Item(5).Visible = False
                If DataGridView3.RowCount > 0 Then
                    DataGridView3.Focus()
                End If
                Me.Cursor = Cursors.Default

            Else : TextBox1.Focus()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the double-clicked stock row and works out stock on hand. It takes the zaiko amount,
    ''' subtracts what the dispensing history used from z_day on, and adds the quantities booked in
    ''' go_out from z_day on.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick

        If DataGridView1.SelectedCells.Count > 0 Then  '選択されているかを確認

            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""

            Me.Cursor = Cursors.WaitCursor

            ' SelectedCells is read by position: cell 0 is taken as the code, 1 as the name and 2
            ' as the unit, matching the column order Button1 builds.
            knp = DataGridView1.SelectedCells(0).Value
            TextBox3.Enabled = True
            Label5.Visible = True
            Label6.Visible = True
            Label7.Visible = True
            Label1.Visible = True
            ' The same unit text goes to all three unit labels. Button2 later stores Label5's copy
            ' as the unit of the booking.
            Label5.Text = DataGridView1.SelectedCells(2).Value
            Label6.Text = DataGridView1.SelectedCells(2).Value
            Label7.Text = DataGridView1.SelectedCells(2).Value

            Label1.Text = DataGridView1.SelectedCells(1).Value

            TextBox3.Text = ""
            TextBox4.Text = ""

            Dim Connection5 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command5 As OleDbCommand = Connection5.CreateCommand
            Command5.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
            Command5.Parameters.AddWithValue("?", knp)

            Dim num_get1 As String = ""

            Connection5.Open()
            num_get1 = Command5.ExecuteScalar
            Connection5.Close()

            ' ExecuteScalar yields Nothing when no row matches, and in VB a Nothing string equals
            ' "", so a missing amount also becomes "0".
            If num_get1 = "" Then
                num_get1 = "0"
            End If

            ' Val reads only the leading numeric part and uses '.' as the decimal point, so "12.5"
            ' gives 12.5 and text that does not start with a number gives 0.
            kazu = Val(num_get1)

            Dim Connection6 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command6 As OleDbCommand = Connection6.CreateCommand
            Command6.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
            Command6.Parameters.AddWithValue("?", knp)

            Dim day_get2 As String = ""


            Connection6.Open()
            ' z_day is the cutoff for both sums below. When it is missing, the go_out query still
            ' runs with an empty cutoff, but the history query and the TextBox2 figure are
            ' skipped, which leaves TextBox2 empty.
            day_get2 = Command6.ExecuteScalar
            Connection6.Close()

            Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command2 As OleDbCommand = Connection2.CreateCommand
            Dim Adapter2 As New OleDbDataAdapter(Command2)

            Dim Datset2 As New DataTable
            Command2.CommandText = "SELECT * FROM go_out WHERE knpplus = ? and in_day >= ?"
            Command2.Parameters.AddWithValue("?", knp)
            ' If() replaces Nothing with "" so the parameter always has a value; in_day >= "" then
            ' matches any non-null in_day.
            Command2.Parameters.AddWithValue("?", If(day_get2, ""))
            Adapter2.Fill(Datset2)
            DataGridView4.DataSource = Datset2
            ' DataGridView4 shows the go_out rows that are about to be summed, so what it displays
            ' is exactly what num_goout1 counts.
            DataGridView4.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            Datset2.Dispose()
            Adapter2.Dispose()
            Command2.Dispose()
            Connection2.Dispose()

            Dim num_goout1 As Decimal = 0
            ' Column 2 of go_out is the third of the five values Button2 inserts, the quantity as
            ' typed. Val turns any non-numeric entry into 0.
            If DataGridView4.RowCount > 0 Then
                For i As Integer = 0 To DataGridView4.RowCount - 1
                    num_goout1 = num_goout1 + Val(DataGridView4(2, i).Value)
                Next i
            End If

            ' Every load hides DateTimePicker1 and makes TextBox4 read-only, so TextBox4 only ever
            ' shows totals that the code has computed.
            DateTimePicker1.Visible = False
            TextBox2.Enabled = True
            TextBox3.Enabled = True
            TextBox4.ReadOnly = True

            ' The history is in a separate database, Form6.dir_mdb. The query joins four tables to
            ' get each dispensing line dated on or after z_day whose code starts with the same
            ' nine characters as knp.
            If day_get2 <> "" Then
                Dim Connection3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                Dim Command3 As OleDbCommand = Connection3.CreateCommand
                Dim Adapter3 As New OleDbDataAdapter(Command3)

                Dim Datset3 As New DataTable
                Command3.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                Command3.Parameters.AddWithValue("?", day_get2)
                Command3.Parameters.AddWithValue("?", knp)

                Adapter3.Fill(Datset3)
                ' DataGridView2 shows the dispensing lines being summed. Its column 3 is heft and
                ' column 5 is days, following the SELECT list.
                DataGridView2.DataSource = Datset3
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                Datset3.Dispose()
                Adapter3.Dispose()
                Command3.Dispose()
                Connection3.Dispose()

                Dim i As Integer = 0
                Dim num_syou_all As Decimal = 0
                For i = 0 To DataGridView2.RowCount - 1
                    ' Each line uses heft times days, rounded to two places before it is added.
                    ' For example, heft 1.5 for 14 days adds 21, and heft 0.333 for 7 days adds
                    ' 2.33.
                    num_syou_all = num_syou_all + Math.Round(Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value), 2)
                Next

                '消費されている分を差し引いた数
                num_get1 = Val(num_get1) - num_syou_all + num_goout1

                ' Traced example: amount 100, use 21 + 2.33 = 23.33 and go_out 10 give 100 - 23.33
                ' + 10 = 86.67. The result is stored back into the string num_get1 for display.
                TextBox2.Text = num_get1

            End If
            Me.Cursor = Cursors.Default

            ' Focus moves to the quantity box so the incoming amount can be typed next.
            TextBox3.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Books the quantity in TextBox3 against the loaded drug. The number check runs first in both
    ''' modes and returns without writing anything; CheckBox1 then chooses between a go_out entry
    ''' for a stocked drug and the full registration of a new one.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If TextBox3.Text <> "" Then

            ' The error icon is cleared at the start so that an earlier failure does not stay
            ' shown once valid text has been entered.
            ErrorProvider1.SetError(TextBox3, "")
            Dim txt_number As Decimal
            ' TryParse uses the current culture and is needed even after the KeyPress filter,
            ' because '-' and '.' can still form text such as 1.2.3 that is no number.
            If Decimal.TryParse(TextBox3.Text, txt_number) = False Then

                ErrorProvider1.SetError(TextBox3, "数値を入力してください")

                MessageBox.Show("数値以外は入力できません。")

                TextBox3.Focus()

                Exit Sub

            End If

            If CheckBox1.Checked = False Then

                Dim a As Decimal = Val(TextBox2.Text)
                ' b comes from an implicit String-to-Decimal conversion, and the TryParse above
                ' has just shown that this text converts.
                Dim b As Decimal = TextBox3.Text
                ' Example: TextBox2 "101" and TextBox3 "20" show "121". An empty TextBox2 (no
                ' z_day) counts as 0.
                Dim num_get_all As String = a + b

                TextBox4.Text = num_get_all

                ' TextBox4 shows the new total before the Yes/No prompt. Answering No leaves the
                ' drug loaded, so the quantity can be corrected and saved again.
                Dim ret As MsgBoxResult = MsgBox("在庫更新しますか？", MsgBoxStyle.YesNo, "在庫入力")
                If ret = MsgBoxResult.Yes Then

                    ' When Label1 reads 新規登録医薬品, a Yes answer writes nothing and the form is left
                    ' as it is.
                    If Label1.Text <> "新規登録医薬品" Then

                        Dim Connection11 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                        Dim Command11 As OleDbCommand = Connection11.CreateCommand
                        Command11.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
                        ' The loaded drug is booked: knp and the labels, not the row selected now.
                        Command11.Parameters.AddWithValue("?", knp)

                        Dim day_get11 As String = ""


                        Connection11.Open()
                        day_get11 = Command11.ExecuteScalar
                        Connection11.Close()

                        Dim daystr As String = ""
                        ' daystr is the later of z_day and the picker date, compared as R/H text.
                        ' For example, z_day R02/04/01 and a picked 2020/05/10 (R02/05/10) give
                        ' R02/05/10; keeping the entry on or after z_day keeps it inside the
                        ' in_day >= z_day filter the load handlers sum. A missing z_day compares
                        ' as "" and the picker date wins.
                        If day_get11 > hizuke_h(DateTimePicker2.Value) Then
                            daystr = day_get11
                        Else : daystr = hizuke_h(DateTimePicker2.Value)
                        End If

                        Dim Connection8 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                        Dim Command8 As OleDbCommand = Connection8.CreateCommand

                        ' go_out takes five positional values in table column order: code,
                        ' narrowed name, the quantity text as typed, the entry date and the unit.
                        Command8.CommandText = "INSERT INTO go_out VALUES (?,?,?,?,?)"
                        Command8.Parameters.AddWithValue("?", knp)
                        Command8.Parameters.AddWithValue("?", StrConv(Label1.Text, VbStrConv.Narrow))
                        Command8.Parameters.AddWithValue("?", TextBox3.Text)
                        Command8.Parameters.AddWithValue("?", daystr)
                        Command8.Parameters.AddWithValue("?", Label5.Text)

                        Connection8.Open()
                        Command8.ExecuteNonQuery()
                        Connection8.Close()

                        Dim Connection12 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                        Dim Command12 As OleDbCommand = Connection12.CreateCommand

                        ' The same five values go to all_go_out, followed by five empty-text
                        ' columns. The doubled quotes inside the VB string reach SQL as "" pairs,
                        ' Jet's empty text literal. The handlers in this form read go_out but
                        ' never all_go_out.
                        Command12.CommandText = "INSERT INTO all_go_out VALUES (?,?,?,?,?,"""","""","""","""","""")"
                        Command12.Parameters.AddWithValue("?", knp)
                        Command12.Parameters.AddWithValue("?", StrConv(Label1.Text, VbStrConv.Narrow))
                        Command12.Parameters.AddWithValue("?", TextBox3.Text)
                        Command12.Parameters.AddWithValue("?", daystr)
                        Command12.Parameters.AddWithValue("?", Label5.Text)

                        Connection12.Open()
                        Command12.ExecuteNonQuery()
                        Connection12.Close()

                        ' Form6.sinki_dell receives the booked code only after both inserts have
                        ' succeeded, because an exception in either insert leaves the handler
                        ' before this line.
                        Form6.sinki_dell(knp)

                        MsgBox("在庫更新しました", MsgBoxStyle.OkOnly, "在庫入力")

                        ' Resetting the grid, labels and boxes also empties and disables TextBox3,
                        ' so pressing Button2 again cannot repeat the booking.
                        DataGridView1.Columns.Clear()

                        Label1.Text = ""
                        Label1.Visible = False
                        Label5.Text = ""
                        Label5.Visible = False
                        Label6.Text = ""
                        Label6.Visible = False
                        Label7.Text = ""
                        Label7.Visible = False
                        TextBox1.Text = ""
                        TextBox2.Text = ""
                        TextBox3.Text = ""
                        TextBox4.Text = ""
                        TextBox3.Enabled = False

                        TextBox1.Focus()
                    End If
                End If

            ElseIf CheckBox1.Checked = True Then

                ' The values below are read from the selected row, so the loaded drug's row (code
                ' knp) is selected again in case another row was clicked since.
                For Each r As DataGridViewRow In DataGridView3.Rows
                    ' The loop does not stop at the first match, so if codes are duplicated the
                    ' last matching row becomes current.
                    If r.Cells(0).Value = knp Then DataGridView3.CurrentCell = r.Cells(0)
                Next

                ' A new drug has no earlier stock, so the total shown is simply the typed
                ' quantity.
                TextBox4.Text = TextBox3.Text
                Dim ret As MsgBoxResult = MsgBox("新規在庫更新しますか？", MsgBoxStyle.YesNo, "在庫入力")
                If ret = MsgBoxResult.Yes Then

                    'zaikoテーブル
                    Dim Connection29 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command29 As OleDbCommand = Connection29.CreateCommand
                    ' Both sides are R/H date text compared as strings: 'H' sorts before 'R', and
                    ' within one letter the two-digit year, month and day sort in date order. An
                    ' empty limit, or one not yet past, takes the Else branch.
                    If DataGridView3.SelectedCells(4).Value < hizuke_h(Now()) And DataGridView3.SelectedCells(4).Value <> "" Then

                        ' For a limit already past, the literal "0" is stored where the Else
                        ' branch stores the cost from column 3. The limit and zaikei values then
                        ' shift one place earlier in the parameter list.
                        Command29.CommandText = "INSERT INTO zaiko VALUES (?,?,""0"",?,?,""0"","""",?,?,"""","""","""","""")"
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())
                        Command29.Parameters.AddWithValue("?", StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow))
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(2).Value.ToString())
                        ' Form6.calender_start fills the same position in both branches, directly
                        ' after the unit.
                        Command29.Parameters.AddWithValue("?", Form6.calender_start)
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(4).Value.ToString())
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(5).Value.ToString())
                    Else
                        Command29.CommandText = "INSERT INTO zaiko VALUES (?,?,""0"",?,?,?,"""",?,?,"""","""","""","""")"
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())
                        Command29.Parameters.AddWithValue("?", StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow))
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(2).Value.ToString())
                        Command29.Parameters.AddWithValue("?", Form6.calender_start)
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(3).Value.ToString())
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(4).Value.ToString())
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(5).Value.ToString())
                    End If

                    ' zaiko and tana are written on one open connection by reusing the command
                    ' after clearing its parameters, and Finally closes the connection if either
                    ' insert throws. If the zaiko insert fails, the tana insert is skipped and the
                    ' exception leaves the handler before go_out is written.
                    Connection29.Open()
                    Try
                        Command29.ExecuteNonQuery()

                        'tanaテーブル
                        Command29.Parameters.Clear()
                        ' The tana row gets only the code and the narrowed name; its other three
                        ' columns are empty text.
                        Command29.CommandText = "INSERT INTO tana VALUES (?,?,"""","""","""")"
                        Command29.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())
                        Command29.Parameters.AddWithValue("?", StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow))
                        Command29.ExecuteNonQuery()
                    Finally
                        Connection29.Close()
                    End Try


                    Dim daystr As String = ""
                    ' This works like the stock path, but the lower bound is calender_start
                    ' because the new drug has no z_day yet. Form3_Load sets the picker's MinDate
                    ' from calender_start, so the picked date is not earlier than it.
                    If Form6.calender_start > hizuke_h(DateTimePicker2.Value) Then
                        daystr = Form6.calender_start
                    Else : daystr = hizuke_h(DateTimePicker2.Value)
                    End If

                    Dim Connection30 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command30 As OleDbCommand = Connection30.CreateCommand

                    Command30.CommandText = "INSERT INTO go_out VALUES (?,?,?,?,?)"
                    ' Values come from the row selected again above, so they match knp and not a
                    ' row clicked after the drug was loaded.
                    Command30.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())
                    Command30.Parameters.AddWithValue("?", StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow))
                    Command30.Parameters.AddWithValue("?", TextBox3.Text)
                    Command30.Parameters.AddWithValue("?", daystr)
                    Command30.Parameters.AddWithValue("?", DataGridView3.SelectedCells(2).Value.ToString())

                    Connection30.Open()
                    Command30.ExecuteNonQuery()
                    Connection30.Close()

                    'all_go_outテーブル

                    Dim Connection31 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command31 As OleDbCommand = Connection31.CreateCommand
                    ' This mirrors the all_go_out row of the stock path, so both tables receive
                    ' the same entry for the new drug.
                    Command31.CommandText = "INSERT INTO all_go_out VALUES (?,?,?,?,?,"""","""","""","""","""")"
                    Command31.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())
                    Command31.Parameters.AddWithValue("?", StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow))
                    Command31.Parameters.AddWithValue("?", TextBox3.Text)
                    Command31.Parameters.AddWithValue("?", daystr)
                    Command31.Parameters.AddWithValue("?", DataGridView3.SelectedCells(2).Value.ToString())

                    Connection31.Open()
                    Command31.ExecuteNonQuery()
                    Connection31.Close()

                    MsgBox("新規薬品在庫登録しました", MsgBoxStyle.OkOnly, "在庫入力")

                    ' After registration the grid is cleared, so a later search shows the drug in
                    ' light blue (already in zaiko) and will not load it again.
                    DataGridView3.Columns.Clear()

                    Label1.Text = ""
                    Label1.Visible = False
                    Label5.Text = ""
                    Label5.Visible = False
                    Label6.Text = ""
                    Label6.Visible = False
                    Label7.Text = ""
                    Label7.Visible = False
                    TextBox1.Text = ""
                    TextBox2.Text = ""
                    TextBox3.Text = ""
                    TextBox4.Text = ""
                    TextBox3.Enabled = False

                    TextBox1.Focus()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns R/H text such as R02/05/01 back into a year-first string. The two digits after the
    ''' letter are added to 2018 for R or to 1988 (2008 - 20) for H, so H30/04/01 gives "
    ''' 2018/04/01" and R02/05/01 gives " 2020/05/01". Any first letter other than H takes the R
    ''' branch, and Str puts a leading space before a non-negative number.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        Dim hd As String
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hd = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else : hd = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If

        Return hd
    End Function
    ''' <summary>
    ''' Reads a date given as text by position: characters 1-4 are the year, 6-7 the month and 9-10
    ''' the day, so it depends on a yyyy/MM/dd layout. Callers pass a Date, which VB converts with
    ''' the current culture.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim hd As String
        Dim hd2 As String
        ' And binds tighter than Or, so the test is (year >= 2019 and month >= 5) or year >= 2020.
        ' 2020/03/15 gives R02/03/15, 2019/05/01 gives R01/05/01, and 2019/04/30 gives H31/04/30.
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then

            ' The R year is padded to two digits with "00", which keeps R01 through R09 in order
            ' against later years in string comparisons.
            hd2 = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            hd = "R" + hd2 & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            ' The H year is year - 2019 + 31 without padding, so 2018 gives H30 and 2019 gives
            ' H31.
            hd2 = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString()
            hd = "H" + hd2 & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If

        Return hd
    End Function

    ''' <summary>
    ''' Builds the same R/H text from an eight-digit yyyymmdd string. The month is characters 5-6
    ''' and the day the last two, so the input must be exactly eight digits.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim hd As String
        Dim hd2 As String
        ' "0" in the CSV means no limit date and becomes "", which color_ck skips and the new-drug
        ' insert treats as not past.
        If s = "0" Then
            hd = ""
        Else
            ' The cutoff is a numeric comparison on the whole string: 20190501 and later give R,
            ' so 20200401 gives R02/04/01, while 20190430 gives H31/04/30.
            If Val(s) >= 20190501 Then
                hd2 = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
                hd = "R" + hd2 & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            Else
                hd2 = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString()
                hd = "H" + hd2 & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            End If
        End If

        Return hd

    End Function

    ''' <summary>
    ''' Closing goes through Form3_FormClosing, which hands control back to Form6.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' FormClosing fires on every close, by Button4 or the window's close box. Form6.sinki_yak_ck
    ''' is called first, and then Form6 is enabled again.
    ''' </summary>
    Private Sub Form3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Form6.sinki_yak_ck()
        Form6.Enabled = True

    End Sub

    ''' <summary>
    ''' Clears both grids and the loaded drug but keeps the CheckBox1 mode and the picker date.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ErrorProvider1.SetError(TextBox3, "")
        DataGridView1.Columns.Clear()
        DataGridView3.Columns.Clear()

        Label1.Text = ""
        Label1.Visible = False
        Label5.Text = ""
        Label5.Visible = False
        Label6.Text = ""
        Label6.Visible = False
        Label7.Text = ""
        Label7.Visible = False
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox3.Enabled = False

        TextBox1.Focus()

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' hizuke turns calender_start into year-first text, which is converted to Date on
        ' assignment. No booking date earlier than calender_start can then be picked.
        DateTimePicker2.MinDate = hizuke(Form6.calender_start)
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter only moves focus to Button1; the search itself runs when Button1 is activated.
            Button1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' On Enter, previews the total in TextBox4 and moves focus to Button2 without writing
    ''' anything. TextBox2 85 and TextBox3 10 show 95.
    ''' </summary>
    Private Sub TextBox3_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Text that is no number, such as a lone "-", is left for 保存 to report.
            If Decimal.TryParse(TextBox3.Text, Nothing) Then
                If TextBox2.Text <> "" Then
                    ' TextBox2 holds the figure the load handlers computed and is converted
                    ' implicitly here.
                    Dim a As Decimal = TextBox2.Text
                    Dim b As Decimal = TextBox3.Text
                    Dim num_get_all As String = a + b
                    TextBox4.Text = num_get_all
                    Button2.Focus()
                ElseIf TextBox2.Text = "" Then
                    ' With TextBox2 empty, as for a new drug or a missing z_day, TextBox4 simply
                    ' repeats TextBox3.
                    Dim b As Decimal = TextBox3.Text
                    Dim num_get_all As String = b
                    TextBox4.Text = num_get_all
                    Button2.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the grid for the chosen mode, hides the other, and drops the loaded drug. TextBox3
    ''' ends up empty and disabled, so nothing can be booked until a row is loaded in the new mode.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = False Then
            DataGridView1.Columns.Clear()
            DataGridView3.Columns.Clear()
            DataGridView1.Visible = True
            DataGridView3.Visible = False
        Else
            DataGridView1.Columns.Clear()
            DataGridView3.Columns.Clear()

            DataGridView1.Visible = False
            DataGridView3.Visible = True
        End If
        Label1.Text = ""
        Label1.Visible = False
        Label5.Text = ""
        Label5.Visible = False
        Label6.Text = ""
        Label6.Visible = False
        Label7.Text = ""
        Label7.Visible = False
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox3.Enabled = False

        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Loads a master CSV row for registration only if its code has no zaiko row yet. If zaiko
    ''' returns a yakname for the code, the drug is already stocked and a message is shown instead.
    ''' </summary>
    Private Sub DataGridView3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView3.DoubleClick
        If DataGridView3.SelectedCells.Count > 0 Then  '選択されているかを確認

            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""

            Dim knplus As String = ""

            Try

                Dim Connection14 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command14 As OleDbCommand = Connection14.CreateCommand
                Command14.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
                Command14.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())

                Connection14.Open()
                knplus = Command14.ExecuteScalar
                Connection14.Close()

            Catch ex As Exception
                ' Any error during the check is treated the same as no zaiko row, so the row is
                ' loaded.
                knplus = ""
            End Try

            ' This branch is reached when zaiko has no row for the code, so the amount, go_out and
            ' z_day lookups below normally find nothing. kazu then becomes 0 through Val, and with
            ' no z_day TextBox2 stays empty.
            If knplus = "" Then

                Me.Cursor = Cursors.WaitCursor

                ' Taking knp from cell 0 here is what lets Button2 find this row again later by
                ' code.
                knp = DataGridView3.SelectedCells(0).Value
                TextBox3.Enabled = True
                Label5.Visible = True
                Label6.Visible = True
                Label7.Visible = True
                Label1.Visible = True
                Label5.Text = DataGridView3.SelectedCells(2).Value
                Label6.Text = DataGridView3.SelectedCells(2).Value
                Label7.Text = DataGridView3.SelectedCells(2).Value

                Label1.Text = DataGridView3.SelectedCells(1).Value

                TextBox3.Text = ""
                TextBox4.Text = ""

                'DataGridView2の表示
                Dim Connection5 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command5 As OleDbCommand = Connection5.CreateCommand

                Command5.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                Command5.Parameters.AddWithValue("?", knp)

                Dim num_get1 As String = ""

                Connection5.Open()
                num_get1 = Command5.ExecuteScalar
                Connection5.Close()

                kazu = Val(num_get1)

                Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command2 As OleDbCommand = Connection2.CreateCommand
                Command2.CommandText = "SELECT amount FROM go_out WHERE knpplus = ?"
                Command2.Parameters.AddWithValue("?", knp)
                Dim num_goout As String = ""

                Connection2.Open()
                num_goout = Command2.ExecuteScalar
                Connection2.Close()

                ' Val of a missing go_out amount gives 0.
                kazu_goout = Val(num_goout)

                Dim Connection4 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command4 As OleDbCommand = Connection4.CreateCommand
                Command4.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
                Command4.Parameters.AddWithValue("?", knp)

                Dim day_get1 As String = ""


                Connection4.Open()
                day_get1 = Command4.ExecuteScalar
                Connection4.Close()

                DateTimePicker1.Visible = False
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.ReadOnly = True

                ' With a z_day, the figure is built as in the stock path, except that each heft
                ' times days product is added without rounding; 0.333 for 7 days adds 2.331.
                If day_get1 <> "" Then

                    Dim Connection1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                    Dim Command1 As OleDbCommand = Connection1.CreateCommand
                    Dim Adapter1 As New OleDbDataAdapter(Command1)

                    Dim Datset2 As New DataTable
                    Command1.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                    Command1.Parameters.AddWithValue("?", day_get1)
                    Command1.Parameters.AddWithValue("?", knp)

                    Adapter1.Fill(Datset2)
                    DataGridView2.DataSource = Datset2
                    DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                    Datset2.Dispose()
                    Adapter1.Dispose()
                    Command1.Dispose()
                    Connection1.Dispose()

                    Dim i As Integer = 0
                    Dim num_syou_all As Decimal = 0
                    For i = 0 To DataGridView2.RowCount - 1
                        num_syou_all = num_syou_all + Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value)
                    Next

                    '消費されている分を差し引いた数
                    num_get1 = num_get1 - num_syou_all + num_goout

                    ' The subtraction converts the amount text to a number implicitly, and the
                    ' result is stored back as text for TextBox2.
                    TextBox2.Text = num_get1

                End If
                Me.Cursor = Cursors.Default

                TextBox3.Focus()

            Else
                ' Nothing is loaded in this case, and the labels and TextBox3 keep their previous
                ' state.
                MsgBox("既に薬品登録済です")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Lets through control characters such as Backspace, plus '-', '.' and the digits. Characters
    ''' from space up to ',' (0x20-0x2C), '/' and anything above '9' beep and are dropped, so 'a'
    ''' and '+' are refused while '.' passes.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If (e.KeyChar >= " "c And e.KeyChar < "-"c) Or e.KeyChar > "9"c Or e.KeyChar = "/"c Then
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row of whichever grid is visible, with the same lookups as that grid's
    ''' double-click. A row picked with the arrow keys can then be loaded without double-clicking.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        If CheckBox1.Checked = False Then

            If DataGridView1.SelectedCells.Count > 0 Then  '選択されているかを確認

                Me.Cursor = Cursors.WaitCursor

                knp = DataGridView1.SelectedCells(0).Value
                Label5.Visible = True
                Label6.Visible = True
                Label7.Visible = True
                Label1.Visible = True
                Label5.Text = DataGridView1.SelectedCells(2).Value
                Label6.Text = DataGridView1.SelectedCells(2).Value
                Label7.Text = DataGridView1.SelectedCells(2).Value

                Label1.Text = DataGridView1.SelectedCells(1).Value

                TextBox3.Text = ""
                TextBox4.Text = ""

                Dim Connection5 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command5 As OleDbCommand = Connection5.CreateCommand
                Command5.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                Command5.Parameters.AddWithValue("?", knp)

                Dim num_get1 As String = ""

                Connection5.Open()
                num_get1 = Command5.ExecuteScalar
                Connection5.Close()

                ' As in the double-click, a missing zaiko amount is turned into "0" before Val.
                If num_get1 = "" Then
                    num_get1 = "0"
                End If

                kazu = Val(num_get1)

                Dim Connection6 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command6 As OleDbCommand = Connection6.CreateCommand
                Command6.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
                Command6.Parameters.AddWithValue("?", knp)

                Dim day_get2 As String = ""


                Connection6.Open()
                day_get2 = Command6.ExecuteScalar
                Connection6.Close()

                Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command2 As OleDbCommand = Connection2.CreateCommand
                Dim Adapter2 As New OleDbDataAdapter(Command2)

                Dim Datset2 As New DataTable
                Command2.CommandText = "SELECT * FROM go_out WHERE knpplus = ? and in_day >= ?"
                Command2.Parameters.AddWithValue("?", knp)
                Command2.Parameters.AddWithValue("?", If(day_get2, ""))
                Adapter2.Fill(Datset2)
                DataGridView4.DataSource = Datset2
                DataGridView4.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                Datset2.Dispose()
                Adapter2.Dispose()
                Command2.Dispose()
                Connection2.Dispose()

                Dim num_goout1 As Decimal = 0
                If DataGridView4.RowCount > 0 Then
                    For i As Integer = 0 To DataGridView4.RowCount - 1
                        num_goout1 = num_goout1 + Val(DataGridView4(2, i).Value)
                    Next i
                End If

                DateTimePicker1.Visible = False
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.ReadOnly = True

                ' The figure follows the same route as in DataGridView1_DoubleClick: rounded heft
                ' times days is subtracted and the go_out quantities from z_day on are added.
                If day_get2 <> "" Then
                    Dim Connection3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                    Dim Command3 As OleDbCommand = Connection3.CreateCommand
                    Dim Adapter3 As New OleDbDataAdapter(Command3)

                    Dim Datset3 As New DataTable
                    Command3.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                    Command3.Parameters.AddWithValue("?", day_get2)
                    Command3.Parameters.AddWithValue("?", knp)

                    Adapter3.Fill(Datset3)
                    DataGridView2.DataSource = Datset3
                    DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                    Datset3.Dispose()
                    Adapter3.Dispose()
                    Command3.Dispose()
                    Connection3.Dispose()

                    Dim i As Integer = 0
                    Dim num_syou_all As Decimal = 0
                    For i = 0 To DataGridView2.RowCount - 1
                        num_syou_all = num_syou_all + Math.Round(Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value), 2)
                    Next

                    '消費されている分を差し引いた数
                    num_get1 = Val(num_get1) - num_syou_all + num_goout1

                    TextBox2.Text = num_get1

                End If
                Me.Cursor = Cursors.Default

                TextBox3.Focus()
            End If
        Else
            If DataGridView3.SelectedCells.Count > 0 Then  '選択されているかを確認

                Dim knplus As String = ""

                Try

                    Dim Connection17 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command17 As OleDbCommand = Connection17.CreateCommand
                    Command17.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
                    Command17.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())

                    Connection17.Open()
                    knplus = Command17.ExecuteScalar
                    Connection17.Close()

                Catch ex As Exception
                    knplus = ""
                End Try

                ' Only codes without a zaiko row are loaded; otherwise the already-registered
                ' message is shown.
                If knplus = "" Then

                    Me.Cursor = Cursors.WaitCursor

                    knp = DataGridView3.SelectedCells(0).Value
                    Label5.Visible = True
                    Label6.Visible = True
                    Label7.Visible = True
                    Label1.Visible = True
                    Label5.Text = DataGridView3.SelectedCells(2).Value
                    Label6.Text = DataGridView3.SelectedCells(2).Value
                    Label7.Text = DataGridView3.SelectedCells(2).Value

                    Label1.Text = DataGridView3.SelectedCells(1).Value

                    TextBox3.Text = ""
                    TextBox4.Text = ""

                    'DataGridView2の表示
                    Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command2 As OleDbCommand = Connection2.CreateCommand

                    Command2.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                    Command2.Parameters.AddWithValue("?", knp)

                    Dim num_get1 As String = ""

                    Connection2.Open()
                    num_get1 = Command2.ExecuteScalar
                    Connection2.Close()

                    ' Val of a missing amount gives 0, as in the double-click.
                    kazu = Val(num_get1)

                    Dim Connection3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command3 As OleDbCommand = Connection3.CreateCommand

                    Command3.CommandText = "SELECT amount FROM go_out WHERE knpplus = ?"
                    Command3.Parameters.AddWithValue("?", knp)

                    Dim num_goout As String = ""

                    Connection3.Open()
                    num_goout = Command3.ExecuteScalar
                    Connection3.Close()

                    kazu_goout = Val(num_goout)

                    Dim Connection4 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                    Dim Command4 As OleDbCommand = Connection4.CreateCommand
                    Command4.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
                    Command4.Parameters.AddWithValue("?", knp)

                    Dim day_get1 As String = ""


                    Connection4.Open()
                    day_get1 = Command4.ExecuteScalar
                    Connection4.Close()

                    DateTimePicker1.Visible = False
                    TextBox2.Enabled = True
                    TextBox3.Enabled = True
                    TextBox4.ReadOnly = True

                    ' When there is no z_day, which is the usual case for a code that is not in
                    ' zaiko, TextBox2 stays empty.
                    If day_get1 <> "" Then

                        Dim Connection1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                        Dim Command1 As OleDbCommand = Connection1.CreateCommand
                        Dim Adapter1 As New OleDbDataAdapter(Command1)

                        Dim Datset2 As New DataTable
                        Command1.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                        Command1.Parameters.AddWithValue("?", day_get1)
                        Command1.Parameters.AddWithValue("?", knp1)

                        Adapter1.Fill(Datset2)
                        DataGridView2.DataSource = Datset2
                        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                        Datset2.Dispose()
                        Adapter1.Dispose()
                        Command1.Dispose()
                        Connection1.Dispose()

                        Dim i As Integer = 0

                        Dim num_syou_all As Decimal = 0

                        For i = 0 To DataGridView2.RowCount - 1
                            num_syou_all = num_syou_all + Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value)
                        Next

                        '消費されている分を差し引いた数
                        num_get1 = num_get1 - num_syou_all + num_goout

                        TextBox2.Text = num_get1

                    End If
                    Me.Cursor = Cursors.Default

                    TextBox3.Focus()

                Else
                    MsgBox("既に薬品登録済です")
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Scans the master CSV for the first line whose position 2, with quotes removed, equals
    ''' k_number, and returns its position 27. The scan stops at that line. No match or an empty
    ''' field gives "99", and each line read needs at least 28 fields.
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String

        Dim zai As String = ""
        Dim sr As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))

        ' 最後まで読み込む
        Dim line1 As String = sr.ReadLine
        Do While Not IsNothing(line1)

            ' 行の文字列を , で分割する
            Dim data1 As String() = line1.Split(CChar(","))

            Dim knp_plus As String = data1(2)
            knp_plus = knp_plus.Replace("""", "")

            Dim zai_kei As String = data1(27)
            zai_kei = zai_kei.Replace("""", "")

            ' The comparison is exact and case-sensitive string equality, so k_number must match
            ' the code text without quotes.
            If k_number = knp_plus Then

                zai = zai_kei

                Exit Do

            End If

            line1 = sr.ReadLine
        Loop

        sr.Close()

        If zai = "" Then
            zai = "99"
        End If

        Return zai

    End Function

    ''' <summary>
    ''' Colours DataGridView3 rows by their converted limit date against today's. Earlier is pink,
    ''' today or later is yellow, and an empty cell leaves the row as it is. Both sides are R/H
    ''' text, so the comparison is between strings.
    ''' </summary>
    Private Sub color_ck()
        For i As Integer = 0 To DataGridView3.RowCount - 1
            If DataGridView3(4, i).Value <> "" Then
                ' hizuke_h(Now()) is evaluated again for each test. With a stable date, a limit
                ' equal to today's text falls into the yellow branch.
                If DataGridView3(4, i).Value < hizuke_h(Now()) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3(4, i).Value >= hizuke_h(Now()) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the same rule to the stock search grid, reading its column 4, the limit column from
    ''' zaiko.
    ''' </summary>
    Private Sub color_ck1()
        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1(4, i).Value <> "" Then
                If DataGridView1(4, i).Value < hizuke_h(Now()) Then
                    DataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView1(4, i).Value >= hizuke_h(Now()) Then
                    DataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Colours light sky blue the DataGridView3 rows whose code already has a zaiko row with a
    ''' non-empty yakname. It runs after color_ck so that its colour wins.
    ''' </summary>
    Public Sub saiyou_ck()
        Dim Connection20 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
        Dim Command20 As OleDbCommand = Connection20.CreateCommand
        ' One connection stays open for the whole loop, and the command is reused with its
        ' parameters cleared on each pass.
        Connection20.Open()
        For i As Integer = 0 To DataGridView3.Rows.Count - 1
            Dim yakname As String = ""
            Try
                Command20.Parameters.Clear()
                Command20.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
                Command20.Parameters.AddWithValue("?", DataGridView3(0, i).Value.ToString())
                yakname = Command20.ExecuteScalar
            Catch ex As Exception
                ' A lookup that fails for one row leaves only that row uncoloured, and the loop
                ' moves on to the next row.
                yakname = ""
            End Try
            If yakname <> "" Then
                DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightSkyBlue
            End If
        Next
        Connection20.Close()
    End Sub

    ''' <summary>
    ''' Enter counterpart of DataGridView1_DoubleClick, with the same lookups and stock figure.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If DataGridView1.SelectedCells.Count > 0 And e.KeyCode = Keys.Enter Then  '選択されているかを確認
            ' The grid must not move to the next row: 保存 books the selected one. Mono's grid
            ' moves all the same, so the row is made current again once the key is handled.
            e.Handled = True
            Dim picked As DataGridViewCell = DataGridView1.CurrentCell
            ' The lambda captures the cell that was current when Enter was pressed. BeginInvoke
            ' queues it on the UI thread to run after this handler returns.
            BeginInvoke(New MethodInvoker(Sub() DataGridView1.CurrentCell = picked))

            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""

            Me.Cursor = Cursors.WaitCursor

            ' From here on the steps match the double-click, so a change to the stock figure needs
            ' the same edit in DataGridView1_DoubleClick and Button5_Click.
            knp = DataGridView1.SelectedCells(0).Value
            TextBox3.Enabled = True
            Label5.Visible = True
            Label6.Visible = True
            Label7.Visible = True
            Label1.Visible = True
            Label5.Text = DataGridView1.SelectedCells(2).Value
            Label6.Text = DataGridView1.SelectedCells(2).Value
            Label7.Text = DataGridView1.SelectedCells(2).Value

            Label1.Text = DataGridView1.SelectedCells(1).Value

            TextBox3.Text = ""
            TextBox4.Text = ""

            Dim Connection5 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command5 As OleDbCommand = Connection5.CreateCommand
            Command5.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
            Command5.Parameters.AddWithValue("?", knp)

            Dim num_get1 As String = ""

            Connection5.Open()
            num_get1 = Command5.ExecuteScalar
            Connection5.Close()

            If num_get1 = "" Then
                num_get1 = "0"
            End If

            kazu = Val(num_get1)

            Dim Connection6 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command6 As OleDbCommand = Connection6.CreateCommand
            Command6.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
            Command6.Parameters.AddWithValue("?", knp)

            Dim day_get2 As String = ""


            Connection6.Open()
            day_get2 = Command6.ExecuteScalar
            Connection6.Close()

            Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
            Dim Command2 As OleDbCommand = Connection2.CreateCommand
            Dim Adapter2 As New OleDbDataAdapter(Command2)

            Dim Datset2 As New DataTable
            Command2.CommandText = "SELECT * FROM go_out WHERE knpplus = ? and in_day >= ?"
            Command2.Parameters.AddWithValue("?", knp)
            Command2.Parameters.AddWithValue("?", If(day_get2, ""))
            Adapter2.Fill(Datset2)
            DataGridView4.DataSource = Datset2
            DataGridView4.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

            Datset2.Dispose()
            Adapter2.Dispose()
            Command2.Dispose()
            Connection2.Dispose()

            Dim num_goout1 As Decimal = 0
            If DataGridView4.RowCount > 0 Then
                For i As Integer = 0 To DataGridView4.RowCount - 1
                    num_goout1 = num_goout1 + Val(DataGridView4(2, i).Value)
                Next i
            End If

            DateTimePicker1.Visible = False
            TextBox2.Enabled = True
            TextBox3.Enabled = True
            TextBox4.ReadOnly = True

            If day_get2 <> "" Then
                Dim Connection3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                Dim Command3 As OleDbCommand = Connection3.CreateCommand
                Dim Adapter3 As New OleDbDataAdapter(Command3)

                Dim Datset3 As New DataTable
                Command3.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                Command3.Parameters.AddWithValue("?", day_get2)
                Command3.Parameters.AddWithValue("?", knp)

                Adapter3.Fill(Datset3)
                DataGridView2.DataSource = Datset3
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                Datset3.Dispose()
                Adapter3.Dispose()
                Command3.Dispose()
                Connection3.Dispose()

                Dim i As Integer = 0
                Dim num_syou_all As Decimal = 0
                For i = 0 To DataGridView2.RowCount - 1
                    ' Rounding each product to two places keeps this figure identical to the one
                    ' the double-click gives for the same row.
                    num_syou_all = num_syou_all + Math.Round(Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value), 2)
                Next

                '消費されている分を差し引いた数
                num_get1 = Val(num_get1) - num_syou_all + num_goout1

                TextBox2.Text = num_get1

            End If

            If e.KeyCode = Keys.Enter Then
                e.Handled = True
            End If

            Me.Cursor = Cursors.Default

            ' Focus moves to TextBox3, so the quantity can be typed right after pressing Enter on
            ' a row.
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter key counterpart of the double-click.
    ''' </summary>
    Private Sub DataGridView3_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView3.KeyDown
        ' The row is made current again whether or not it is loaded. As with the double-click,
        ' only codes with no zaiko row are loaded.
        If DataGridView3.SelectedCells.Count > 0 And e.KeyCode = Keys.Enter Then
            ' The grid must not move to the next row: 保存 books the selected one. Mono's grid
            ' moves all the same, so the row is made current again once the key is handled.
            e.Handled = True
            Dim picked As DataGridViewCell = DataGridView3.CurrentCell
            BeginInvoke(New MethodInvoker(Sub() DataGridView3.CurrentCell = picked))
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""

            Dim knplus As String = ""

            Try

                Dim Connection14 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command14 As OleDbCommand = Connection14.CreateCommand
                Command14.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
                Command14.Parameters.AddWithValue("?", DataGridView3.SelectedCells(0).Value.ToString())

                Connection14.Open()
                knplus = Command14.ExecuteScalar
                Connection14.Close()

            Catch ex As Exception
                knplus = ""
            End Try

            If knplus = "" Then

                Me.Cursor = Cursors.WaitCursor

                ' knp changes only when the row is loaded, so a refused row leaves the previous
                ' code in place for Button2.
                knp = DataGridView3.SelectedCells(0).Value
                TextBox3.Enabled = True
                Label5.Visible = True
                Label6.Visible = True
                Label7.Visible = True
                Label1.Visible = True
                Label5.Text = DataGridView3.SelectedCells(2).Value
                Label6.Text = DataGridView3.SelectedCells(2).Value
                Label7.Text = DataGridView3.SelectedCells(2).Value

                Label1.Text = DataGridView3.SelectedCells(1).Value

                TextBox3.Text = ""
                TextBox4.Text = ""

                'DataGridView2の表示
                Dim Connection5 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command5 As OleDbCommand = Connection5.CreateCommand

                Command5.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                Command5.Parameters.AddWithValue("?", knp)

                Dim num_get1 As String = ""

                Connection5.Open()
                num_get1 = Command5.ExecuteScalar
                Connection5.Close()

                kazu = Val(num_get1)

                Dim Connection2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command2 As OleDbCommand = Connection2.CreateCommand
                Command2.CommandText = "SELECT amount FROM go_out WHERE knpplus = ?"
                Command2.Parameters.AddWithValue("?", knp)
                Dim num_goout As String = ""

                Connection2.Open()
                num_goout = Command2.ExecuteScalar
                Connection2.Close()

                kazu_goout = Val(num_goout)


                Dim Connection4 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.stock_mdb)
                Dim Command4 As OleDbCommand = Connection4.CreateCommand
                Command4.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
                Command4.Parameters.AddWithValue("?", knp)

                Dim day_get1 As String = ""


                Connection4.Open()
                day_get1 = Command4.ExecuteScalar
                Connection4.Close()

                DateTimePicker1.Visible = False
                TextBox2.Enabled = True
                TextBox3.Enabled = True
                TextBox4.ReadOnly = True

                If day_get1 <> "" Then

                    Dim Connection1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Form6.dir_mdb)
                    Dim Command1 As OleDbCommand = Connection1.CreateCommand
                    Dim Adapter1 As New OleDbDataAdapter(Command1)

                    Dim Datset2 As New DataTable
                    Command1.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
                    Command1.Parameters.AddWithValue("?", day_get1)
                    Command1.Parameters.AddWithValue("?", knp)

                    Adapter1.Fill(Datset2)
                    DataGridView2.DataSource = Datset2
                    DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

                    Datset2.Dispose()
                    Adapter1.Dispose()
                    Command1.Dispose()
                    Connection1.Dispose()

                    Dim i As Integer = 0

                    Dim num_syou_all As Decimal = 0

                    For i = 0 To DataGridView2.RowCount - 1
                        ' Products are added without rounding here, as in
                        ' DataGridView3_DoubleClick.
                        num_syou_all = num_syou_all + Val(DataGridView2(3, i).Value) * Val(DataGridView2(5, i).Value)
                    Next

                    '消費されている分を差し引いた数
                    num_get1 = num_get1 - num_syou_all + num_goout

                    TextBox2.Text = num_get1

                End If
                Me.Cursor = Cursors.Default

                TextBox3.Focus()

            Else
                ' The already-registered message ends the Enter handling without loading the row.
                MsgBox("既に薬品登録済です")
            End If
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
            End If
        End If

    End Sub

End Class
