''' <summary>
''' Builds a drug stock-count screen and writes the counts into the stock database. On load it reads
''' drugs from the YAKSUB20 table into DataGridView2, looks up each one's price, dosage-form code
''' and transitional end date in master CSV files, and lists them in DataGridView3; zero_touroku
''' then registers rows that have no zaiko record yet and finishes by disposing the form. Counts can
''' be typed, filled with zero, or imported from a chosen CSV into DataGridView4, which csv_ck
''' merges into DataGridView3. Button9 saves counts to s_zaiko as a hold, while Button1 moves rows
''' into zaiko and tana, removes them from the grid and stamps the kousin table. Dates are held as
''' era strings made by hizuke_h and hizuke_h_h and are compared as plain text.
''' </summary>
Public Class Form37
    ''' <summary>
    ''' Path of recept.mdb, which Load reads for the YAKSUB20 drug list.
    ''' </summary>
    Public dir_mdb As String
    ''' <summary>
    ''' Set in Load. The SELECTs here and the zaiko, tana and kousin writes use it, while the
    ''' s_zaiko writes use Form6.stock_mdb.
    ''' </summary>
    Public stock_mdb As String
    Public yakhot_mdb As String
    ''' <summary>
    ''' Progress step per row for Form14, set by Button1_Click and zero_touroku from the current row
    ''' count.
    ''' </summary>
    Public bar_count As Integer = 0
    Public bar_count1 As Integer = 0
    Public bar_count3 As Integer = 0
    ''' <summary>
    ''' Button1_Click resets this to 1 and drops it to 0 as soon as one count cell is blank, which
    ''' blocks registration.
    ''' </summary>
    Public kansei_ck As Integer = 1
    ''' <summary>
    ''' Raised to 1 by db_amount_ck on the first non-numeric count; each caller resets it to 0
    ''' before the check and stops when it comes back as 1.
    ''' </summary>
    Public amount_ck As Integer = 0
    Public dir_csv As String
    Public dir_zai_csv As String
    ''' <summary>
    ''' Full path of the count CSV picked in Button5_Click.
    ''' </summary>
    Public csv_zaiko_faile As String = ""
    ''' <summary>
    ''' Zero-based field indexes into each line of the imported count CSV for code, name, count and
    ''' received count; Button5_Click skips the received field when nyuko_retu is below 0.
    ''' </summary>
    Public kikin_retu As Integer
    Public yakname_retu As Integer
    Public zaiko_retu As Integer
    Public nyuko_retu As Integer
    ''' <summary>
    ''' Button5_Click waits until this becomes 1 (continue) or 2 (abandon), then sets it back to 0
    ''' on every exit path after the dialog.
    ''' </summary>
    Public count As Integer = 0
    ''' <summary>
    ''' Next free row index in DataGridView4 while the count CSV is read; it only advances for lines
    ''' that are kept.
    ''' </summary>
    Public db4_count As Integer = 0
    Public bar_count4 As Single = 0
    ''' <summary>
    ''' Row to resume the DataGridView3 name search from, and the text that position belongs to; new
    ''' text restarts the search at row 0.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    Public kensaku_moji As String = ""
    ''' <summary>
    ''' Same resume position and text pair for the DataGridView4 search.
    ''' </summary>
    Public kensaku_gyou1 As Integer = 0
    Public kensaku_moji1 As String = ""
    ''' <summary>
    ''' Set to 1 by Button9_Click when at least one count is filled in; a hold save with no counts
    ''' is refused.
    ''' </summary>
    Public tem_kansei_ck As Integer = 0

    Private Sub Form37_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All data files are found under the user's Documents folder: the recept database, the
        ' drug master CSV and the special-material master CSV.
        dir_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\recept.mdb" 'mdbファイルのパス

        yakhot_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\rpp_stock\yakhot.mdb" 'mdbファイルのパス


        dir_csv = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv" 'csvファイルのパス
        dir_zai_csv = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\特定器材マスター.csv" 'csvファイルのパス

        '起動画面
        Form26.Show()
        ' Form26 serves as the busy window; DoEvents lets it repaint because this loading work
        ' runs on the UI thread.
        Form26.Text = "採用薬品確認"
        Form26.Label1.Text = "YAKSUB20確認中"
        Form26.ProgressBar1.Value = 0
        Application.DoEvents()

        'DAtagridviewの列数を決定　1列目タイプは文字列を指定　個数分繰り返す
        'DataGridView3は＊文字列だけ

        DataGridView3.Columns.Add("1", "knpplus")
        ' Columns.Add takes (name, header), so every column is named "1" and all code addresses
        ' columns by index: 0 code, 1 name, 2 count, 3 unit, 4 blank, 5 price, 6 blank, 7
        ' dosage-form code, 8 transitional end date, 9 confirmation date.
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns.Add("1", "yakname")
        DataGridView3.Columns(1).HeaderText = "yakname"
        DataGridView3.Columns.Add("1", "amount")
        DataGridView3.Columns(2).HeaderText = "amount"
        DataGridView3.Columns.Add("1", "yakunit")
        DataGridView3.Columns(3).HeaderText = "yakunit"
        DataGridView3.Columns.Add("1", "z_day")
        DataGridView3.Columns(4).HeaderText = "z_day"
        DataGridView3.Columns.Add("1", "yakcost")
        DataGridView3.Columns(5).HeaderText = "yakcost"
        DataGridView3.Columns.Add("1", "s_cost")
        DataGridView3.Columns(6).HeaderText = "s_cost"
        DataGridView3.Columns.Add("1", "zaikei")
        DataGridView3.Columns(7).HeaderText = "zaikei"
        DataGridView3.Columns.Add("1", "limit")
        DataGridView3.Columns(8).HeaderText = "limit"
        DataGridView3.Columns.Add("1", "kakutei")
        DataGridView3.Columns(9).HeaderText = "kakutei"

        'progress bar　100
        Form26.ProgressBar1.Value += 100
        Application.DoEvents()

        'YAKSUB確認

        Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        ' The query cuts knpplus to its first 9 characters, the same length Button5_Click keeps
        ' from imported codes, so both sources can be matched by equal strings.
        Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
        Dim da As New System.Data.OleDb.OleDbDataAdapter(cmd)
        Dim dt As New System.Data.DataTable()


        cmd.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20 ORDER BY YAKSUB20.yakname"
        da.Fill(dt)
        ' DataGridView2 only stages the query result; its columns are read by position in the copy
        ' loop below (0 code, 1 name, 2 unit, 3 cost).
        DataGridView2.DataSource = dt
        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        dt.Dispose()

        da.Dispose()
        cmd.Dispose()
        cn.Dispose()

        'progress bar　100
        Form26.ProgressBar1.Value += 100
        Application.DoEvents()

        'sukusert　データ入力
        If DataGridView2.RowCount > 0 Then
            ' Spreads 4800 progress units over the rows; with 200 drugs each row adds 24. The
            ' guard avoids dividing by zero when YAKSUB20 is empty.
            bar_count1 = Fix(4800 / DataGridView2.RowCount)
        End If
        stock_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb" 'mdbファイルのパス

        Dim j As Integer
        ' Starts at 0 and a row is added on each pass, so it always equals j; it is the target row
        ' in DataGridView3.
        Dim cout_d3 As Integer
        For j = 0 To DataGridView2.RowCount - 1
            DataGridView3.Rows.Add()
            DataGridView3.Item(0, cout_d3).Value = DataGridView2.Item(0, j).Value
            DataGridView3.Item(1, cout_d3).Value = DataGridView2.Item(1, j).Value
            ' DataGridView2 column 2 (unit) goes to DataGridView3 column 3; the count column 2 is
            ' left empty here and filled later.
            DataGridView3.Item(3, cout_d3).Value = DataGridView2.Item(2, j).Value
            DataGridView3.Item(4, cout_d3).Value = ""
            ' yaka chooses the price source by the code's first digit; the DB cost is only used
            ' for codes beginning with 9.
            DataGridView3.Item(5, cout_d3).Value = yaka(DataGridView2.Item(0, j).Value, DataGridView2.Item(3, j).Value)
            DataGridView3.Item(7, cout_d3).Value = zaikei(DataGridView2.Item(0, j).Value)
            ' limit_k rereads the drug master CSV from the top on every call, and this row may
            ' call it up to three times.
            If limit_k(DataGridView2.Item(0, j).Value) = "" Then
                DataGridView3.Item(8, cout_d3).Value = ""
            Else
                ' The CSV holds the end date as yyyymmdd; for example 20240331 becomes R06/03/31.
                DataGridView3.Item(8, cout_d3).Value = hizuke_h_h(limit_k(DataGridView2.Item(0, j).Value))
                ' Era strings compare as text: R06/03/31 is below today's R06/05/10, so an expired
                ' drug gets price "0". H dates sort before every R date because "H" precedes "R".
                If hizuke_h_h(limit_k(DataGridView2.Item(0, j).Value)) < hizuke_h(Now) Then
                    DataGridView3.Item(5, cout_d3).Value = "0"
                End If
            End If



            'progress bar 
            cout_d3 += 1
            Form26.ProgressBar1.Value += bar_count1
            Form26.Label1.Text = "YAKSUB20: " & DataGridView2.Item(1, j).Value
            Application.DoEvents()
        Next j

        '起動画面閉じる
        Form26.ProgressBar1.Value = Form26.ProgressBar1.Maximum
        Application.DoEvents()

        ' The busy window is released once all rows are built; later steps show their own progress
        ' forms.
        Form26.Dispose()

        'DAtagridviewの表示を閉じる
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(6).Visible = False
        DataGridView3.Columns(7).Visible = False

        '見出しセルに日本語をセット
        DataGridView3.Columns(1).HeaderText = "薬品名"
        DataGridView3.Columns(1).Width = 250
        DataGridView3.Columns(2).HeaderText = "在庫数"
        DataGridView3.Columns(2).Width = 80
        DataGridView3.Columns(3).HeaderText = "単位"
        DataGridView3.Columns(3).Width = 60
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns(0).Width = 85
        DataGridView3.Columns(5).HeaderText = "薬価"
        DataGridView3.Columns(5).Width = 60
        DataGridView3.Columns(8).HeaderText = "経過措置"
        DataGridView3.Columns(8).Width = 80
        DataGridView3.Columns(9).HeaderText = "確定日"
        DataGridView3.Columns(9).Width = 80
        ' Colors each row by its transitional end date before the user sees the grid.
        color_ck()

        ' Only the count column (2) can be edited; columns 7 and 9 are hidden or set by code.
        DataGridView3.Columns(0).ReadOnly = True
        DataGridView3.Columns(1).ReadOnly = True
        DataGridView3.Columns(2).ReadOnly = False
        DataGridView3.Columns(3).ReadOnly = True
        DataGridView3.Columns(5).ReadOnly = True
        DataGridView3.Columns(8).ReadOnly = True


        ' Clears the automatic selection of the first row so no drug looks chosen on open.
        If DataGridView3.RowCount > 0 Then
            DataGridView3.Rows(0).Selected = False
        End If

        'datagrid4
        'DAtagridviewの列数を決定　1列目タイプは文字列を指定　個数分繰り返す

        DataGridView4.Columns.Add("1", "knpplus")
        ' DataGridView4 uses a different column order from DataGridView3 (4 price, 5 end date, 6
        ' dosage form, 7 confirmation date, 8 received), so csv_ck and Button8_Click map between
        ' the two by index.
        DataGridView4.Columns(0).HeaderText = "knpplus"
        DataGridView4.Columns.Add("1", "yakname")
        DataGridView4.Columns(1).HeaderText = "yakname"
        DataGridView4.Columns.Add("1", "amount")
        DataGridView4.Columns(2).HeaderText = "amount"
        DataGridView4.Columns.Add("1", "yakunit")
        DataGridView4.Columns(3).HeaderText = "yakunit"
        DataGridView4.Columns.Add("1", "yakcost")
        DataGridView4.Columns(4).HeaderText = "yakcost"
        DataGridView4.Columns.Add("1", "limit")
        DataGridView4.Columns(5).HeaderText = "limit"
        DataGridView4.Columns.Add("1", "zaikei")
        DataGridView4.Columns(6).HeaderText = "zaikei"
        DataGridView4.Columns.Add("1", "kakutei")
        DataGridView4.Columns(7).HeaderText = "kakutei"
        DataGridView4.Columns.Add("1", "nyuko")
        DataGridView4.Columns(8).HeaderText = "nyuko"


        '見出しセルに日本語をセット
        DataGridView4.Columns(0).HeaderText = "基金コード"
        DataGridView4.Columns(0).Width = 85
        DataGridView4.Columns(1).HeaderText = "薬品名"
        DataGridView4.Columns(1).Width = 250
        DataGridView4.Columns(2).HeaderText = "在庫数"
        DataGridView4.Columns(2).Width = 80
        DataGridView4.Columns(3).HeaderText = "単位"
        DataGridView4.Columns(3).Width = 60
        DataGridView4.Columns(4).HeaderText = "薬価"
        DataGridView4.Columns(4).Width = 60
        DataGridView4.Columns(5).HeaderText = "経過措置"
        DataGridView4.Columns(5).Width = 80
        DataGridView4.Columns(6).HeaderText = "剤型"
        DataGridView4.Columns(6).Width = 55
        DataGridView4.Columns(7).HeaderText = "確定日"
        DataGridView4.Columns(7).Width = 80
        DataGridView4.Columns(8).HeaderText = "入庫数"
        DataGridView4.Columns(8).Width = 80


        ' Dosage form and received count are kept for the merge but not shown.
        DataGridView4.Columns(6).Visible = False
        DataGridView4.Columns(8).Visible = False


        ' Count and confirmation dates cannot be chosen in the future.
        DateTimePicker1.MaxDate = Now
        DateTimePicker2.MaxDate = Now

        ' Form6 is hidden while this screen is in use; the buttons below return control through
        ' Form6.count.
        Form6.Visible = False
        TextBox1.Focus()

        Dim ci As Integer
        ' The copy loop never set column 2, and a Nothing value equals "" in VB, so every row is
        ' given count "0" and today's confirmation date here.
        For ci = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(2, ci).Value = "" Then
                DataGridView3.Item(2, ci).Value = "0"
                ' hizuke_h reads the date's text by fixed positions, so it expects the yyyy/MM/dd
                ' form; 2024/05/10 becomes R06/05/10.
                DataGridView3.Item(9, ci).Value = hizuke_h(DateTimePicker2.Value)
            End If
        Next ci


        '零登録
        zero_touroku()

        Exit Sub
        
    End Sub


    ''' <summary>
    ''' Final registration. It needs a count in every row, checks the counts are numeric, asks for
    ''' confirmation, then writes each row twice: first to s_zaiko, then to zaiko and tana.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        kansei_ck = 1
        ' From here a failing statement is skipped and the next one runs; a failed zaiko or tana
        ' insert is caught after the row's writes and stops the registration.
        On Error Resume Next
        Dim j As Integer
        ' Any blank count jumps straight to the message at ck; the numeric check below is skipped
        ' in that case.
        For j = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(2, j).Value Is DBNull.Value Or DataGridView3.Item(2, j).Value = "" Then
                kansei_ck = 0
                GoTo ck
            End If
        Next j
        '在庫数が数字かどうか　を判定する
        amount_ck = 0
        ' db_amount_ck shows its own message and selects the bad row, so returning here only needs
        ' to stop.
        db_amount_ck()
        If amount_ck = 1 Then Exit Sub



ck:
        If kansei_ck = 0 Then
            Dim ck_msg As String
            ck_msg = MsgBox("すべての在庫入力されていません", MsgBoxStyle.OkOnly, "薬品登録")
            Exit Sub
        End If

        Dim ck As MsgBoxResult

        If DataGridView3.RowCount > 0 Then
            ck = MsgBox("薬品在庫登録しますか？", MsgBoxStyle.YesNo, "薬品登録")


            If ck = MsgBoxResult.Yes Then

                Form14.Show()

                If DataGridView3.RowCount > 0 Then
                    ' Each row moves the bar twice, once per pass; 100 rows give Fix(3000 / 200) =
                    ' 15 per step, 3000 in all.
                    bar_count = Fix(3000 / (DataGridView3.RowCount * 2))
                End If

                Form14.ProgressBar1.Value = 0
                ' The form is hidden during the writes so the grid cannot be edited while rows are
                ' removed from it.
                Me.Visible = False
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim i As Integer
                ' First pass: every row with a count is added to s_zaiko, or its amount and
                ' confirmation date updated there if the code already exists.
                For i = 0 To DataGridView3.RowCount - 1
                    If DataGridView3.Item(2, i).Value <> "" Then
                        ''''''''入庫された薬がすでにデータベースにあるか
                        Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                        cmd.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                        add_param(cmd, DataGridView3.Item(0, i).Value)
                        Dim xyakname As String = ""
                        cn.Open()
                        ' ExecuteScalar gives Nothing when no row matches, and Nothing = "" is
                        ' true in VB, so the test below treats both a missing row and an empty
                        ' name as new.
                        xyakname = cmd.ExecuteScalar()
                        cn.Close()
                        '保留在庫テーブルの仮追加
                        If xyakname = "" Then
                            Dim cn1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim cmd1 As System.Data.OleDb.OleDbCommand = cn1.CreateCommand()
                            cmd1.CommandText = "INSERT INTO s_zaiko VALUES (?,?,?,?,?,?,?,?,?,?)"
                            ' OleDb binds "?" markers by position, so these ten values must stay
                            ' in the s_zaiko column order; two positions are sent as empty strings
                            ' and the dosage form is looked up again.
                            add_param(cmd1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, "", DataGridView3.Item(5, i).Value, "", DataGridView3.Item(8, i).Value, zaikei(DataGridView3.Item(0, i).Value), DataGridView3.Item(9, i).Value)
                            cn1.Open()
                            cmd1.ExecuteNonQuery()
                            cn1.Close()
                        Else
                            'update
                            Dim cn1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim cmd1 As System.Data.OleDb.OleDbCommand = cn1.CreateCommand()
                            ' Parameter order follows the markers: amount, kakutei, then the
                            ' knpplus key.
                            cmd1.CommandText = "UPDATE s_zaiko SET amount=?,kakutei=? WHERE knpplus =?"
                            add_param(cmd1, DataGridView3.Item(2, i).Value, DataGridView3.Item(9, i).Value, DataGridView3.Item(0, i).Value)
                            cn1.Open()
                            cmd1.ExecuteNonQuery()
                            cn1.Close()
                        End If
                    End If

                    Form14.ProgressBar1.Value += bar_count
                    Application.DoEvents()
                Next
                ' Second pass: rows are removed as they are written, so row_count shrinks instead
                ' of a For loop running past the end.
                Dim row_count As Integer
                i = 0
                row_count = DataGridView3.RowCount
                ' The index only advances when a row stays; after RemoveAt the next row moves up
                ' into index i.
                Do While i < row_count
                    Form14.ProgressBar1.Value += bar_count
                    Form14.Label1.Text = DataGridView3.Item(1, i).Value
                    Application.DoEvents()

                    If DataGridView3.Item(2, i).Value <> "" Then
                        Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                        cmd.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        ' Blank end date: normal price. Expired end date: price "0" with the date
                        ' kept. Future date: normal price with the date.
                        If DataGridView3.Item(8, i).Value = "" Then
                            ' The zaiko date is the day after confirmation: R06/05/10 goes through
                            ' hizuke to " 2024/05/10", DateAdd gives 2024/05/11, and hizuke_h
                            ' returns R06/05/11.
                            add_param(cmd, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, hizuke(DataGridView3.Item(9, i).Value))), DataGridView3.Item(5, i).Value, "", "", DataGridView3.Item(7, i).Value, "", "", "", "")
                        ElseIf DataGridView3.Item(8, i).Value < hizuke_h(Now) Then
                            add_param(cmd, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, hizuke(DataGridView3.Item(9, i).Value))), "0", "", DataGridView3.Item(8, i).Value, DataGridView3.Item(7, i).Value, "", "", "", "")
                        Else
                            add_param(cmd, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, hizuke(DataGridView3.Item(9, i).Value))), DataGridView3.Item(5, i).Value, "", DataGridView3.Item(8, i).Value, DataGridView3.Item(7, i).Value, "", "", "", "")
                        End If

                        ' Clearing here means only a failure in opening the connection or in the
                        ' two inserts below can stop registration; errors from earlier steps have
                        ' been passed over.
                        Err.Clear()
                        cn.Open()

                        cmd.ExecuteNonQuery()

                        cmd.Parameters.Clear()
                        cmd.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                        add_param(cmd, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, "", "", "")

                        ' The tana insert runs only when the zaiko insert raised no error.
                        If Err.Number = 0 Then cmd.ExecuteNonQuery()

                        cn.Close()
                        ' The tana row is written only after its zaiko row. A failed write keeps
                        ' the row and skips kousin and the success message.
                        If Err.Number <> 0 Then
                            Form14.Close()
                            MsgBox("登録できませんでした" & ControlChars.CrLf & Err.Description, MsgBoxStyle.Exclamation, "薬品登録")
                            Me.Visible = True
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        ' The row leaves the grid only after both inserts succeeded.
                        DataGridView3.Rows.RemoveAt(i)
                        row_count = row_count - 1
                    Else
                        i = i + 1
                    End If


                Loop

                '日付の物差し　1に設定
                Dim cn_k As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd_k As System.Data.OleDb.OleDbCommand = cn_k.CreateCommand()
                Dim kousin_d As String
                kousin_d = hizuke_h(DateAdd("d", 1, Now))
                cmd_k.CommandText = "UPDATE kousin SET kousin_day = ?,shoki = ""1"" WHERE number = '1'"
                add_param(cmd_k, kousin_d)
                cn_k.Open()
                cmd_k.ExecuteNonQuery()
                cn_k.Close()
                Form6.calender_start = kousin_d

                Form14.Close()
                MessageBox.Show("登録しました", "薬品登録")


                ' If rows are still listed the screen returns; an empty grid disposes the form and
                ' tells Form6 through count = 2.
                If DataGridView3.RowCount > 0 Then
                    Me.Visible = True
                    Me.Cursor = Cursors.Default
                Else
                    Me.Dispose()
                    Form6.count = 2
                End If


            End If
        End If

    End Sub
    ''' <summary>
    ''' Turns an era string back into a year/month/day text. H30/12/01 gives 2008 + 30 - 20 = 2018,
    ''' so " 2018/12/01"; R06/05/10 gives 2018 + 6 = 2024. Str puts a leading space before positive
    ''' numbers, which DateAdd's conversion accepts.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
    End Function

    ''' <summary>
    ''' Turns yyyy/MM/dd text into an era string. Years from 2020, or 2019 from month 5, use R with
    ''' (year - 2018) in two digits: 2019/05/01 is R01/05/01. Earlier dates use H with (year -
    ''' 1988): 2019/04/30 is H31/04/30.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        If (Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5) Or Val(Strings.Left(s, 4)) >= 2020 Then
            Dim r_year As String = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & r_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            Dim r_year As String = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & r_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
    End Function

    ''' <summary>
    ''' Same conversion for yyyymmdd text from the master CSV, split at 20190501: 20190430 gives
    ''' H31/04/30, 20240331 gives R06/03/31, and "0" gives an empty string.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        If s = "0" Then
            hizuke_h_h = ""
        ElseIf Val(s) >= 20190501 Then
            Dim r_year As String = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h_h = "R" & r_year & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        Else
            Dim r_year As String = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h_h = "H" & r_year & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        End If
    End Function
    ''' <summary>
    ''' Closing with the button tells Form6 count = 1, while the register paths set 2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ck As MsgBoxResult
        ck = MsgBox("画面を閉じますか？", MsgBoxStyle.YesNo, "薬品登録")
        If ck = MsgBoxResult.No Then Exit Sub
        Me.Close()
        Form6.count = 1

    End Sub

    Private Sub Form37_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    ''' <summary>
    ''' Fills only blank counts with "0" and stamps them with the DateTimePicker2 date; counts
    ''' already entered stay.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim ck As MsgBoxResult
        ck = MsgBox("未入力の在庫数を０にしてよろしいですか", MsgBoxStyle.YesNo, "薬品登録")
        If ck = MsgBoxResult.Yes Then
            Dim i As Integer
            For i = 0 To DataGridView3.RowCount - 1
                If DataGridView3.Item(2, i).Value = "" Then
                    DataGridView3.Item(2, i).Value = "0"
                    DataGridView3.Item(9, i).Value = hizuke_h(DateTimePicker2.Value)
                End If
            Next i
        End If


    End Sub

    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, _
                ByVal e As DataGridViewEditingControlShowingEventArgs) _
            Handles DataGridView3.EditingControlShowing
        ' The grid reuses one text box for all cells, so the key filter is removed first and added
        ' back only for the count column; without the removal handlers would pile up or stay on
        ' other columns.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = CType(sender, DataGridView)

            Dim tb As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)

            'KeyPressイベントハンドラが追加されていれば、削除する
            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress

            '列のインデックスが2のときは、KeyPressイベントハンドラを追加する
            If dgv.CurrentCell.OwningColumn.Index = 2 Then
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If
        End If
    End Sub

    '数値のみの入力を許可する
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, _
            ByVal e As KeyPressEventArgs)
        ' Allows digits, backspace, "." and "-" while typing; a text like "1-2" can still get
        ' through and is rejected later by db_amount_ck.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
                e.KeyChar <> vbBack And _
                e.KeyChar <> "."c And _
                e.KeyChar <> "-"c Then
            Beep()
            e.Handled = True
        End If
    End Sub

    '在庫表後判別
    Private Function zaikei(ByVal k_number As String) As String
        ' Codes starting 7 or 9 return that digit without reading any file; other codes take field
        ' 27 from the drug master CSV row whose field 2 matches, and "99" when none matches.
        zaikei = ""
        Dim db1checkrd As String
        Dim db2checkrd As String
        If Strings.Left(k_number, 1) = "7" Then
            zaikei = "7"
        ElseIf Strings.Left(k_number, 1) = "9" Then
            zaikei = "9"
        Else

            Dim SR = New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim csvdatas As String = SR.ReadLine()
            Do While IsNothing(csvdatas) = False

                ' Fields are split on every comma and then have their quotes removed, so a quoted
                ' value that contains a comma would shift the later fields.
                Dim d = csvdatas.Split(",") '１行分の配列にする
                db1checkrd = d(2)
                db1checkrd = db1checkrd.Replace("""", "")
                db2checkrd = d(27)
                db2checkrd = db2checkrd.Replace("""", "")
                If k_number = db1checkrd Then
                    zaikei = db2checkrd
                    Exit Do
                End If
                csvdatas = SR.ReadLine()
            Loop
            SR.Close()
            If zaikei = "" Then
                zaikei = "99"
            End If
        End If

    End Function

    '薬価判別
    Private Function yaka(ByVal k_number As String, ByVal yakcost As String) As String
        ' Price defaults to "0". Codes starting 7 use field 11 of the special-material CSV, codes
        ' starting 9 keep the cost passed in from the database, and all others use field 11 of the
        ' drug master CSV.
        yaka = "0"
        Dim db1checkrd As String
        Dim db2checkrd As String
        If Strings.Left(k_number, 1) = "7" Then
            Dim SR = New System.IO.StreamReader(dir_zai_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim csvdatas As String = SR.ReadLine()
            Do While IsNothing(csvdatas) = False

                Dim d = csvdatas.Split(",") '１行分の配列にする
                db1checkrd = d(2)
                db1checkrd = db1checkrd.Replace("""", "")
                db2checkrd = d(11)
                db2checkrd = db2checkrd.Replace("""", "")
                If k_number = db1checkrd Then
                    yaka = db2checkrd
                    Exit Do
                End If
                csvdatas = SR.ReadLine()
            Loop
            SR.Close()

        ElseIf Strings.Left(k_number, 1) = "9" Then ' 自藝調剤
            yaka = yakcost

        Else


            Dim SR = New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim csvdatas As String = SR.ReadLine()
            Do While IsNothing(csvdatas) = False

                Dim d = csvdatas.Split(",") '１行分の配列にする
                db1checkrd = d(2)
                db1checkrd = db1checkrd.Replace("""", "")
                db2checkrd = d(11)
                db2checkrd = db2checkrd.Replace("""", "")
                If k_number = db1checkrd Then
                    yaka = db2checkrd
                    Exit Do
                End If
                csvdatas = SR.ReadLine()
            Loop
            SR.Close()

        End If
    End Function

    '経過措置判別
    Private Function limit_k(ByVal limit As String) As String
        ' Returns field 33 of the matching drug master row, with "0" turned into an empty string;
        ' a code not in the CSV also gives an empty string, so callers only test for "".
        limit_k = ""
        Dim db1checkrd As String
        Dim db2checkrd As String
        Dim SR = New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim csvdatas As String = SR.ReadLine()
        Do While IsNothing(csvdatas) = False

            Dim d = csvdatas.Split(",") '１行分の配列にする
            db1checkrd = d(2)
            db1checkrd = db1checkrd.Replace("""", "")
            db2checkrd = d(33)
            db2checkrd = db2checkrd.Replace("""", "")
            If limit = db1checkrd Then
                limit_k = db2checkrd
                If limit_k <> "0" Then
                    Exit Do
                Else
                    limit_k = ""
                    Exit Do
                End If
            End If
            csvdatas = SR.ReadLine()
        Loop
        SR.Close()


    End Function

    ''' <summary>
    ''' Pink marks a transitional end date earlier than today's era string, yellow marks today or
    ''' later; rows without a date keep the default color.
    ''' </summary>
    Private Sub color_ck()
        Dim ck_color As Integer
        For ck_color = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(8, ck_color).Value <> "" Then
                If DataGridView3.Item(8, ck_color).Value < hizuke_h(Now) Then
                    DataGridView3.Rows(ck_color).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3.Item(8, ck_color).Value >= hizuke_h(Now) Then
                    DataGridView3.Rows(ck_color).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next ck_color
    End Sub

    ''' <summary>
    ''' Clears every count and confirmation date after confirmation; Button1_Click will then refuse
    ''' to register until counts are entered again.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim ckm As MsgBoxResult
        ckm = MsgBox("在庫数をすべて消してよろしいですか", MsgBoxStyle.YesNo, "薬品登録")
        If ckm = MsgBoxResult.No Then Exit Sub
        Dim ck As Integer
        For ck = 0 To DataGridView3.RowCount - 1
            DataGridView3.Item(2, ck).Value = ""
            DataGridView3.Item(9, ck).Value = ""
        Next ck

    End Sub
    ''' <summary>
    ''' Stops at the first non-blank count that Decimal.TryParse rejects; values such as "-3" or
    ''' "1.5" are accepted.
    ''' </summary>
    Private Sub db_amount_ck()
        '条件を満たす行を見つけた時の処理

        '入入庫数判定
        Dim ck_dt1 As Integer
        Dim dt1 As String
        For ck_dt1 = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(2, ck_dt1).Value <> "" Then
                dt1 = DataGridView3.Item(2, ck_dt1).Value
                Dim number As Decimal
                If Not Decimal.TryParse(dt1, number) Then

                    ' The bad row is selected and scrolled to before the message so the user can
                    ' see which count to fix.
                    DataGridView3.Rows(ck_dt1).Selected = True
                    DataGridView3.FirstDisplayedScrollingRowIndex = ck_dt1
                    MessageBox.Show("数値以外は入力できません。")
                    amount_ck = 1
                    Exit Sub

                End If
            End If
        Next ck_dt1

    End Sub

    ''' <summary>
    ''' Imports counts from a chosen CSV into DataGridView4, fills unit, price, dates and dosage
    ''' form from the drug master CSV, then merges everything into DataGridView3 with csv_ck.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        'csvファイルから在庫数を読み込む
        On Error Resume Next

        ' Each import starts from an empty DataGridView4, so the row counter starts again at 0.
        db4_count = 0
        DataGridView4.Rows.Clear()

        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        OpenFileDialog1.Filter = "csvファイル(*.csv)|*.csv"
        'ダイアログを表示する
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            csv_zaiko_faile = OpenFileDialog1.FileName

            Me.Enabled = False

            ' Form27 is shown without blocking, and this form is disabled until the loop below
            ' sees count change.
            Form27.Show()

            'カウントが１になるまで待つ
            While True
                ' Polls count while pumping messages; 2 jumps to ck, which resets count to 0
                ' without importing.
                Application.DoEvents()
                If count = 1 Then
                    Exit While

                ElseIf count = 2 Then
                    Me.Enabled = True
                    GoTo ck
                End If
            End While
            Me.Enabled = True

            Form25.Show()
            Form25.Cursor = Cursors.WaitCursor
            ' The bar is split: the CSV read fills it by 0.5 per line, and the master lookup gets
            ' whatever is left of 4000.
            Form25.ProgressBar1.Maximum = 4000
            Form25.ProgressBar1.Value = 0
            Application.DoEvents()
            Me.Visible = False


            Dim SR = New System.IO.StreamReader(csv_zaiko_faile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim csvdatas As String = SR.ReadLine()
            Dim col_a() As String
            Dim knpplus As String = ""
            Dim yakname As String = ""
            Dim amount As String = ""
            Dim nyuko As String = ""
            Dim bar_read As Single = 0
            Do While IsNothing(csvdatas) = False
                ' Half a unit per line: a 2000-line file reaches 1000 of 4000.
                bar_read += 0.5
                Form25.ProgressBar1.Value = Fix(bar_read)
                Application.DoEvents()
                Err.Clear()
                col_a = csvdatas.Split(",") '１行分の配列にする
                knpplus = col_a(kikin_retu)         '任意の列を取り出す
                ' Codes are cut to 9 characters to match the 9-character codes loaded from
                ' YAKSUB20.
                knpplus = Trim(Strings.Left(knpplus.Replace("""", ""), 9))
                yakname = col_a(yakname_retu)         '任意の列を取り出す
                yakname = Trim(yakname.Replace("""", ""))
                amount = col_a(zaiko_retu)         '任意の列を取り出す
                amount = Trim(amount.Replace("""", ""))
                If nyuko_retu >= 0 Then
                    nyuko = col_a(nyuko_retu)         '任意の列を取り出す
                    nyuko = Trim(nyuko.Replace("""", ""))
                End If

                ' Lines with a blank count, or too few fields for the chosen indexes, are not
                ' imported.
                If amount <> "" And Err.Number = 0 Then

                    DataGridView4.Rows.Add()
                    DataGridView4.Item(0, db4_count).Value = knpplus
                    ' Names are converted to narrow characters so they match the form used by the
                    ' search buttons.
                    DataGridView4.Item(1, db4_count).Value = StrConv(yakname, VbStrConv.Narrow)
                    DataGridView4.Item(2, db4_count).Value = amount
                    DataGridView4.Item(8, db4_count).Value = nyuko
                    db4_count += 1

                End If


                csvdatas = SR.ReadLine()
            Loop
            SR.Close()


            ' Shares the remaining units out equally: with 1000 used and 300 rows, each row adds
            ' Fix(3000 / 300) = 10.
            bar_count4 = Fix((4000 - Form25.ProgressBar1.Value) / DataGridView4.RowCount)


            Dim db4_ck_i As Integer
            For db4_ck_i = 0 To DataGridView4.RowCount - 1

                'progreess
                Form25.ProgressBar1.Value += bar_count4
                Application.DoEvents()

                ' Each imported row rereads the whole drug master CSV until its code is found.
                Dim SR1 = New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Dim csvdatas1 As String = SR1.ReadLine()

                Dim col_a1() As String
                Dim knpplus1 As String = ""
                Dim yakname1 As String = ""
                Dim yakunit1 As String = ""
                Dim yakcost1 As String = ""
                Dim limit As String = ""
                Dim d6 As String = ""
                Do While IsNothing(csvdatas1) = False

                    col_a1 = csvdatas1.Split(",") '１行分の配列にする
                    knpplus1 = col_a1(2)
                    knpplus1 = knpplus1.Replace("""", "")
                    yakname1 = col_a1(4)
                    yakname1 = yakname1.Replace("""", "")
                    yakunit1 = col_a1(9)
                    yakunit1 = yakunit1.Replace("""", "")
                    yakcost1 = col_a1(11)
                    yakcost1 = yakcost1.Replace("""", "")
                    limit = col_a1(33)
                    limit = limit.Replace("""", "")
                    d6 = col_a1(6)
                    d6 = d6.Replace("""", "")
                    ' On a match the unit, price, end date and dosage form are copied, and the
                    ' confirmation date comes from DateTimePicker1.
                    If knpplus1 = DataGridView4.Item(0, db4_ck_i).Value Then
                        DataGridView4.Item(3, db4_ck_i).Value = yakunit1
                        DataGridView4.Item(4, db4_ck_i).Value = yakcost1
                        DataGridView4.Item(7, db4_ck_i).Value = hizuke_h(DateTimePicker1.Value)
                        If limit = "0" Then
                            DataGridView4.Item(5, db4_ck_i).Value = ""
                        Else
                            DataGridView4.Item(5, db4_ck_i).Value = hizuke_h_h(limit)
                        End If
                        DataGridView4.Item(6, db4_ck_i).Value = zaikei(DataGridView4.Item(0, db4_ck_i).Value)
                        ' Leaves the scan at ck1 so the reader is still closed and the not-found
                        ' defaults below are skipped.
                        GoTo ck1

                    End If
                    csvdatas1 = SR1.ReadLine()
                Loop
                ' A code missing from the master gets price "0" and dosage form "99", which
                ' db1_ck_color later shows in pink.
                DataGridView4.Item(7, db4_ck_i).Value = hizuke_h(DateTimePicker1.Value)
                DataGridView4.Item(4, db4_ck_i).Value = "0"
                DataGridView4.Item(6, db4_ck_i).Value = "99"
ck1:
                SR1.Close()

            Next db4_ck_i
            ' The end-date colors come first and the price-"0" pink afterwards, so a zero price
            ' overrides a yellow row.
            color_ck1()
            db1_ck_color()

            Form25.ProgressBar1.Value = Form25.ProgressBar1.Maximum
            Application.DoEvents()
            Form25.Cursor = Cursors.Default
            Form25.Dispose()
            Me.Visible = True

            If DataGridView4.RowCount > 0 Then
                DataGridView4.Rows(0).Selected = False
            End If


            ' csv_ck empties DataGridView4 into DataGridView3; colors are then reapplied there
            ' because new rows may have been added.
            csv_ck()
            color_ck()

            db1_ck_color1()

        End If
' All exits after the file dialog reach here and reset count for the next import.
ck:
        count = 0

    End Sub

    ''' <summary>
    ''' Marks DataGridView4 rows whose price (column 4) is "0".
    ''' </summary>
    Sub db1_ck_color()
        Dim cck As Integer
        For cck = 0 To DataGridView4.RowCount - 1
            If DataGridView4.Item(4, cck).Value = "0" Then
                DataGridView4.Rows(cck).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next cck
    End Sub

    ''' <summary>
    ''' Marks DataGridView3 rows whose price (column 5) is "0", including those added by the merge.
    ''' </summary>
    Sub db1_ck_color1()
        Dim cck As Integer
        For cck = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(5, cck).Value = "0" Then
                DataGridView3.Rows(cck).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next cck
    End Sub

    ''' <summary>
    ''' Same date coloring as color_ck, reading the end date from DataGridView4 column 5.
    ''' </summary>
    Private Sub color_ck1()
        Dim ck_color As Integer
        For ck_color = 0 To DataGridView4.RowCount - 1
            If DataGridView4.Item(5, ck_color).Value <> "" Then
                If DataGridView4.Item(5, ck_color).Value < hizuke_h(Now) Then
                    DataGridView4.Rows(ck_color).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView4.Item(5, ck_color).Value >= hizuke_h(Now) Then
                    DataGridView4.Rows(ck_color).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next ck_color

    End Sub

    ''' <summary>
    ''' Each press finds the next name containing the text, starting after the last match; the
    ''' position is kept in kensaku_gyou between presses.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        '薬品検索
        If kensaku_moji <> TextBox1.Text Then
            kensaku_gyou = 0
        End If

        If TextBox1.Text <> "" Then
            kensaku_moji = TextBox1.Text
            Dim ck_m As String = ""
            ' Both the hyphen and the half-width long-vowel mark are tried, so either one typed
            ' will match the other in a name.
            ck_m = Replace(TextBox1.Text, "ｰ", "-")
            Dim ck_m1 As String = ""
            ck_m1 = Replace(TextBox1.Text, "-", "ｰ")
            While kensaku_gyou < DataGridView3.RowCount
                ' Like treats characters such as ?, # and [ in the typed text as pattern symbols,
                ' not literals.
                If DataGridView3.Item(1, kensaku_gyou).Value Like "*" & ck_m & "*" Or DataGridView3.Item(1, kensaku_gyou).Value Like "*" & ck_m1 & "*" Then

                    DataGridView3.ClearSelection()
                    DataGridView3.Rows(kensaku_gyou).Selected = True
                    DataGridView3.FirstDisplayedScrollingRowIndex = kensaku_gyou
                    kensaku_gyou += 1

                    Exit While
                End If
                kensaku_gyou += 1


            End While
            ' A match on the last row also reaches RowCount, so with 10 rows a match on row 9 is
            ' shown together with the end message, and the next press starts again from row 0.
            If kensaku_gyou = DataGridView3.RowCount Then
                Dim ck As String
                ck = MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou = 0
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same resumable search over DataGridView4 names, without the hyphen variants.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If kensaku_moji1 <> TextBox2.Text Then
            kensaku_gyou1 = 0
        End If

        If TextBox2.Text <> "" Then
            kensaku_moji1 = TextBox2.Text
            While kensaku_gyou1 < DataGridView4.RowCount

                If DataGridView4.Item(1, kensaku_gyou1).Value Like "*" & TextBox2.Text & "*" Then
                    DataGridView4.ClearSelection()
                    DataGridView4.Rows(kensaku_gyou1).Selected = True
                    DataGridView4.FirstDisplayedScrollingRowIndex = kensaku_gyou1
                    kensaku_gyou1 += 1
                    Exit While
                End If
                kensaku_gyou1 += 1

            End While
            If kensaku_gyou1 = DataGridView4.RowCount Then
                Dim ck As String
                ck = MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou1 = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enter only moves focus to the search button; the search runs when that button is pressed.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        '検索
        If e.KeyCode = Keys.Return Then
            Button7.Focus()
        End If

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Return Then
            Button6.Focus()
        End If
    End Sub

    Private Sub dataGridView3_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles DataGridView3.CellValidating

        If Me.DataGridView3.Columns(e.ColumnIndex).Name = "amount" Then
            ' セルが入力されていない場合はエラーにする
            If ((e.FormattedValue IsNot Nothing) AndAlso _
                String.IsNullOrEmpty(e.FormattedValue.ToString())) Then

                Me.DataGridView3.Rows(e.RowIndex).ErrorText = _
                    "Company Name must not be empty"

                '入力をキャンセル
                e.Cancel = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Keeps the confirmation date in step with the count: a filled count takes the DateTimePicker2
    ''' date and a cleared count clears the date.
    ''' </summary>
    Private Sub dataGridView3_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView3.CellEndEdit

        If DataGridView3.SelectedCells(2).Value <> "" Then
            DataGridView3.SelectedCells(9).Value = hizuke_h(DateTimePicker2.Value)
        ElseIf DataGridView3.SelectedCells(2).Value = "" Then
            DataGridView3.SelectedCells(9).Value = ""
        End If

    End Sub

    ''' <summary>
    ''' Copies the count and confirmation date from the selected import row to the selected list
    ''' row, mapping DataGridView4 column 7 to DataGridView3 column 9.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click


        If DataGridView3.SelectedCells.Count > 0 And DataGridView4.SelectedCells.Count > 0 Then
            DataGridView3.SelectedCells(2).Value = DataGridView4.SelectedCells(2).Value
            DataGridView3.SelectedCells(9).Value = DataGridView4.SelectedCells(7).Value
        End If


    End Sub

    ''' <summary>
    ''' Merges DataGridView4 into DataGridView3 by code and empties DataGridView4. count4 never
    ''' advances because row 0 is removed on each pass, and count3 is the next index appended in
    ''' DataGridView3.
    ''' </summary>
    Sub csv_ck()

        Dim count3 As Integer = 0
        Dim count4 As Integer = 0
        Dim count31 As Integer
        Dim count41 As Integer = 0

        count3 = DataGridView3.RowCount
        count41 = DataGridView4.RowCount
        Do While count4 < count41
            For count31 = 0 To DataGridView3.RowCount - 1
                ' A known code overwrites the count and date; with list codes A,B and import
                ' B,C,C, B updates its row, the first C is appended and the second C overwrites
                ' that new row.
                If DataGridView3.Item(0, count31).Value = DataGridView4.Item(0, count4).Value Then
                    DataGridView3.Item(2, count31).Value = DataGridView4.Item(2, count4).Value
                    DataGridView3.Item(9, count31).Value = DataGridView4.Item(7, count4).Value
                    DataGridView4.Rows.RemoveAt(count4)
                    count41 = count41 - 1
                    GoTo ck
                End If
            Next count31
            ' An unknown code is appended with the DataGridView4 columns mapped to the
            ' DataGridView3 layout.
            DataGridView3.Rows.Add()
            DataGridView3.Item(0, count3).Value = DataGridView4.Item(0, count4).Value
            DataGridView3.Item(1, count3).Value = DataGridView4.Item(1, count4).Value
            DataGridView3.Item(2, count3).Value = DataGridView4.Item(2, count4).Value
            DataGridView3.Item(3, count3).Value = DataGridView4.Item(3, count4).Value
            DataGridView3.Item(4, count3).Value = ""
            DataGridView3.Item(5, count3).Value = DataGridView4.Item(4, count4).Value
            DataGridView3.Item(6, count3).Value = ""
            DataGridView3.Item(7, count3).Value = DataGridView4.Item(6, count4).Value
            DataGridView3.Item(8, count3).Value = DataGridView4.Item(5, count4).Value
            DataGridView3.Item(9, count3).Value = DataGridView4.Item(7, count4).Value
            DataGridView4.Rows.RemoveAt(count4)
            count41 = count41 - 1
            count3 += 1
ck:
        Loop

    End Sub

    ''' <summary>
    ''' Hold save: rows with a count are written to s_zaiko, and rows without one are removed from
    ''' s_zaiko, so the table ends up matching the grid.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        tem_kansei_ck = 0
        Dim ck_i As Integer
        For ck_i = 0 To DataGridView3.RowCount - 1
            ' One filled count is enough to allow the save; GoTo leaves the scan early.
            If DataGridView3.Item(2, ck_i).Value <> "" Then
                tem_kansei_ck = 1
                GoTo ck_2
            End If
        Next ck_i
        '在庫数が数字かどうか　を判定する

ck_2:
        ' The numeric check runs before the empty check, so a bad value is reported first.
        amount_ck = 0
        db_amount_ck()
        If amount_ck = 1 Then Exit Sub

        If tem_kansei_ck = 0 Then
            Dim ck_msg As String
            ck_msg = MsgBox("在庫入力されていません", MsgBoxStyle.OkOnly, "一時保存")

            Exit Sub
        End If

        Dim ck As MsgBoxResult
        ck = MsgBox("保存してよろしいですか", MsgBoxStyle.YesNo, "一時保存")
        If ck = MsgBoxResult.No Then Exit Sub

        Form24.Show()
        Me.Enabled = False
        Form24.Text = "一時保存"
        Form24.Label1.Text = "一時保存中"
        Form24.Cursor = Cursors.WaitCursor
        Form24.ProgressBar1.Maximum = 2000

        ' Spreads 2000 units over the rows; 400 rows add 5 each.
        bar_count3 = Fix(2000 / DataGridView3.RowCount)
        Form24.ProgressBar1.Value = 0
        Application.DoEvents()

        Dim i As Integer
        For i = 0 To DataGridView3.RowCount - 1
            ' Same insert-or-update against s_zaiko as the first pass of Button1_Click.
            If DataGridView3.Item(2, i).Value <> "" Then
                ''''''''入庫された薬がすでにデータベースにあるか
                Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                cmd.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                add_param(cmd, DataGridView3.Item(0, i).Value)
                Dim xyakname As String = ""
                cn.Open()
                xyakname = cmd.ExecuteScalar()
                cn.Close()
                '保留在庫テーブルの仮追加
                If xyakname = "" Then
                    Dim cn1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cmd1 As System.Data.OleDb.OleDbCommand = cn1.CreateCommand()
                    cmd1.CommandText = "INSERT INTO s_zaiko VALUES (?,?,?,?,?,?,?,?,?,?)"
                    add_param(cmd1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, "", DataGridView3.Item(5, i).Value, "", DataGridView3.Item(8, i).Value, zaikei(DataGridView3.Item(0, i).Value), DataGridView3.Item(9, i).Value)
                    cn1.Open()
                    cmd1.ExecuteNonQuery()
                    cn1.Close()
                Else
                    'update
                    Dim cn1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cmd1 As System.Data.OleDb.OleDbCommand = cn1.CreateCommand()
                    cmd1.CommandText = "UPDATE s_zaiko SET amount=?,kakutei=? WHERE knpplus =?"
                    add_param(cmd1, DataGridView3.Item(2, i).Value, DataGridView3.Item(9, i).Value, DataGridView3.Item(0, i).Value)
                    cn1.Open()
                    cmd1.ExecuteNonQuery()
                    cn1.Close()
                End If

            Else
                ''''''''入庫された薬がすでにデータベースにあるか
                Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                cmd.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                add_param(cmd, DataGridView3.Item(0, i).Value)
                Dim xyakname As String = ""
                cn.Open()
                xyakname = cmd.ExecuteScalar()
                cn.Close()
                '保留在庫テーブルから削除
                If xyakname <> "" Then
                    Dim cn1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cmd1 As System.Data.OleDb.OleDbCommand = cn1.CreateCommand()
                    cmd1.CommandText = "DELETE FROM s_zaiko WHERE knpplus = ?"
                    add_param(cmd1, DataGridView3.Item(0, i).Value)
                    cn1.Open()
                    cmd1.ExecuteNonQuery()
                    cn1.Close()
                End If
            End If
            Form24.ProgressBar1.Value += bar_count3
            Application.DoEvents()

        Next i

        Form24.ProgressBar1.Value = Form24.ProgressBar1.Maximum
        Application.DoEvents()

        Form24.Close()
        Form24.Cursor = Cursors.Default

        Me.Enabled = True

        MsgBox("保存しました", MsgBoxStyle.OkOnly, "一時保存")

    End Sub

    ''' <summary>
    ''' Writes every row that has a count but no zaiko record into zaiko and tana and removes it
    ''' from the grid, then updates kousin and disposes the form, whatever is left in the grid.
    ''' </summary>
    Private Sub zero_touroku()

        Form14.Show()

        If DataGridView3.RowCount > 0 Then
            ' One progress step per row here, since each row is handled once: 300 rows give 10
            ' each.
            bar_count = Fix(3000 / (DataGridView3.RowCount))
        End If

        Form14.ProgressBar1.Value = 0
        Me.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Dim i As Integer
        Dim row_count As Integer
        i = 0
        row_count = DataGridView3.RowCount
        ' Rows already in zaiko stay and the index moves on; written rows are removed and the next
        ' row moves up into i.
        Do While i < row_count

            Form14.ProgressBar1.Value += bar_count
            Form14.Label1.Text = "マスタ登録: " & DataGridView3.Item(1, i).Value
            Application.DoEvents()
            Dim xyakname As String = ""
            Dim cn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
            ' Looks in zaiko, not s_zaiko; Nothing from ExecuteScalar equals "", so a code absent
            ' from zaiko counts as new.
            cmd.CommandText = "SELECT yakname FROM zaiko WHERE knpplus = ?"
            add_param(cmd, DataGridView3.Item(0, i).Value)
            cn.Open()
            xyakname = cmd.ExecuteScalar()
            cn.Close()

            If xyakname = "" AndAlso DataGridView3.Item(2, i).Value <> "" Then
                Dim cn_1 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd_1 As System.Data.OleDb.OleDbCommand = cn_1.CreateCommand()

                cmd_1.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                If DataGridView3.Item(8, i).Value = "" Then
                    ' The zaiko date here is tomorrow's date, not the confirmation date; the price
                    ' follows the same three cases as Button1_Click.
                    add_param(cmd_1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, Now)), DataGridView3.Item(5, i).Value, "", "", DataGridView3.Item(7, i).Value, "", "", "", "")
                Else
                    If DataGridView3.Item(8, i).Value < hizuke_h(Now) Then
                        add_param(cmd_1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, Now)), "0", "", DataGridView3.Item(8, i).Value, DataGridView3.Item(7, i).Value, "", "", "", "")
                    Else
                        add_param(cmd_1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, DataGridView3.Item(2, i).Value, DataGridView3.Item(3, i).Value, hizuke_h(DateAdd("d", 1, Now)), DataGridView3.Item(5, i).Value, "", DataGridView3.Item(8, i).Value, DataGridView3.Item(7, i).Value, "", "", "", "")
                    End If
                End If

                cn_1.Open()

                cmd_1.ExecuteNonQuery()


                cmd_1.Parameters.Clear()
                cmd_1.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                add_param(cmd_1, DataGridView3.Item(0, i).Value, DataGridView3.Item(1, i).Value, "", "", "")

                cmd_1.ExecuteNonQuery()

                cn_1.Close()
                ' Removed only after both inserts ran on the same open connection.
                DataGridView3.Rows.RemoveAt(i)
                row_count = row_count - 1
            Else
                i = i + 1
            End If

        Loop

        ' Tomorrow's date with shoki "1" goes into kousin record 1 here as well, but
        ' Form6.calender_start is not updated.
        Dim cn_k As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim cmd_k As System.Data.OleDb.OleDbCommand = cn_k.CreateCommand()
        Dim kousin_d As String
        kousin_d = hizuke_h(DateAdd("d", 1, Now))
        cmd_k.CommandText = "UPDATE kousin SET kousin_day = ?,shoki = ""1"" WHERE number = '1'"
        add_param(cmd_k, kousin_d)

        cn_k.Open()
        cmd_k.ExecuteNonQuery()
        cn_k.Close()
        cmd_k.Dispose()

        Form14.Dispose()
        ' Disposing the form ends the screen, and count = 2 tells Form6 that registration is
        ' finished.
        Me.Dispose()
        Form6.count = 2

    End Sub

    'SQLのパラメータを順に追加する
    Private Sub add_param(ByVal cmd As System.Data.OleDb.OleDbCommand, ByVal ParamArray values() As Object)
        Dim v As Object
        For Each v In values
            cmd.Parameters.AddWithValue("?", "" & v)
        Next v
    End Sub


End Class
