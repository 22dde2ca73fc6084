''' <summary>
''' Builds a stock-count screen for registered drugs and writes the counts into the stock database.
''' On load, each YAKSUB20 drug is matched by its nine-character code against s_zaiko: a drug with a
''' saved row takes that row, and any other drug gets a row filled from the drug-master CSV with an
''' empty count. Counts are typed into DataGridView3 or imported from a CSV through DataGridView4,
''' and csv_ck merges the imported rows in and empties DataGridView4. Temporary save only upserts or
''' deletes s_zaiko rows, while registration also appends zaiko and tana history rows and removes
''' each written row from the grid. Dates are carried as era strings built by hizuke_h and
''' hizuke_h_h, and deadlines are compared as text.
''' </summary>
Public Class Form28

    ''' <summary>
    ''' Path of the database holding YAKSUB20, set on load; yaksub20_ck opens Form6.dir_mdb rather
    ''' than this field.
    ''' </summary>
    Public dir_mdb As String
    ''' <summary>
    ''' Stock database path, assigned partway through loading and used for the s_zaiko lookups, the
    ''' zaiko and tana inserts and the kousin update; the s_zaiko inserts, updates and deletes open
    ''' Form6.stock_mdb instead.
    ''' </summary>
    Public stock_mdb As String
    Public yakhot_mdb As String
    ''' <summary>
    ''' Progress step per row during registration; each of the two registration passes adds it once
    ''' per row.
    ''' </summary>
    Public bar_count As Integer = 0
    ''' <summary>
    ''' Progress step per YAKSUB20 row in the load loop.
    ''' </summary>
    Public bar_count1 As Integer = 0
    ''' <summary>
    ''' Progress step per row during temporary save.
    ''' </summary>
    Public bar_count3 As Integer = 0
    ''' <summary>
    ''' Stays 1 while every row has a count; Button1 sets it to 0 at the first empty count.
    ''' </summary>
    Public kansei_ck As Integer = 1
    ''' <summary>
    ''' db_amount_ck sets this to 1 when a count is not a number; callers reset it to 0 before the
    ''' check and stop if it comes back as 1.
    ''' </summary>
    Public amount_ck As Integer = 0
    Public dir_csv As String
    ''' <summary>
    ''' Path of the import CSV the user picked in Button5.
    ''' </summary>
    Public csv_zaiko_faile As String = ""
    ''' <summary>
    ''' Zero-based field positions used to read code, name, count and received amount from each
    ''' import CSV line. They are read but never set in this class, and a negative nyuko_retu means
    ''' no received-amount field is read.
    ''' </summary>
    Public kikin_retu As Integer
    Public yakname_retu As Integer
    Public zaiko_retu As Integer
    Public nyuko_retu As Integer

    ''' <summary>
    ''' Polled by Button5 while the column dialog is open: 1 continues the import and 2 abandons it.
    ''' It is reset to 0 when the import ends.
    ''' </summary>
    Public count As Integer = 0
    ''' <summary>
    ''' Index of the next free row in DataGridView4 during an import; reset to 0 before each import.
    ''' </summary>
    Public db4_count As Integer = 0
    Public bar_count4 As Single = 0

    ''' <summary>
    ''' Row where the next DataGridView3 name search resumes, paired with the text of the last
    ''' search; a changed text restarts the search at row 0.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    Public kensaku_moji As String = ""

    ''' <summary>
    ''' Same resume point and last text, used for the DataGridView4 search.
    ''' </summary>
    Public kensaku_gyou1 As Integer = 0
    Public kensaku_moji1 As String = ""

    ''' <summary>
    ''' Set to 1 when at least one row has a count, which is the condition for a temporary save.
    ''' </summary>
    Public tem_kansei_ck As Integer = 0
    ''' <summary>
    ''' While this is 1, DataGridView3_CellValueChanged returns at once, so bulk writes to the count
    ''' and date cells don't restamp dates cell by cell.
    ''' </summary>
    Public db3_ck As Integer = 0

    Private Sub Form28_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement is skipped and the next one runs, so a missing file or table
        ' leaves the grids partly filled with no message.
        On Error Resume Next
        dir_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\recept.mdb"
        yakhot_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\rpp_stock\yakhot.mdb"
        dir_csv = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\医薬品マスター.csv"
        ' Form26 serves as the progress window for the whole load; it is disposed once the
        ' per-drug loop ends.
        Form26.Show()
        Form26.Text = "採用薬品確認"
        Form26.Label1.Text = "YAKSUB20確認中"
        Form26.ProgressBar1.Value = 0
        Application.DoEvents()

        ' Saved stock rows are loaded once into DataGridView5 and searched there later, so each
        ' matched drug copies its full row from memory instead of querying it again.
        Dim con6 As New System.Data.OleDb.OleDbConnection _
  ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd6 As System.Data.OleDb.OleDbCommand = con6.CreateCommand()
        Dim da6 As New System.Data.OleDb.OleDbDataAdapter(cmd6)
        Dim dt6 As New DataTable()

        cmd6.CommandText = "SELECT * FROM s_zaiko ORDER BY s_zaiko.yakname"

        da6.Fill(dt6)
        Me.DataGridView5.DataSource = dt6
        Me.DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt6.Dispose()
        da6.Dispose()
        cmd6.Dispose()
        con6.Dispose()

        ' DataGridView3 column order is the layout every other method indexes into: 0 code, 1
        ' name, 2 count, 3 unit, 4 z_day, 5 price, 6 s_cost, 7 dosage form, 8 deadline, 9 count
        ' date.
        DataGridView3.Columns.Add(1, "knpplus")
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns.Add(1, "yakname")
        DataGridView3.Columns(1).HeaderText = "yakname"
        DataGridView3.Columns.Add(1, "amount")
        DataGridView3.Columns(2).HeaderText = "amount"
        DataGridView3.Columns.Add(1, "yakunit")
        DataGridView3.Columns(3).HeaderText = "yakunit"
        DataGridView3.Columns.Add(1, "z_day")
        DataGridView3.Columns(4).HeaderText = "z_day"
        DataGridView3.Columns.Add(1, "yakcost")
        DataGridView3.Columns(5).HeaderText = "yakcost"
        DataGridView3.Columns.Add(1, "s_cost")
        DataGridView3.Columns(6).HeaderText = "s_cost"
        DataGridView3.Columns.Add(1, "zaikei")
        DataGridView3.Columns(7).HeaderText = "zaikei"
        DataGridView3.Columns.Add(1, "limit")
        DataGridView3.Columns(8).HeaderText = "limit"
        DataGridView3.Columns.Add(1, "kakutei")
        DataGridView3.Columns(9).HeaderText = "kakutei"

        Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + 100
        Application.DoEvents()

        Dim con5 As New System.Data.OleDb.OleDbConnection _
              ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        Dim cmd5 As System.Data.OleDb.OleDbCommand = con5.CreateCommand()
        Dim da5 As New System.Data.OleDb.OleDbDataAdapter(cmd5)
        Dim dt5 As New DataTable()

        ' Left(knpplus,9) cuts the YAKSUB20 code to nine characters, the same length imported
        ' codes are cut to, so codes from both sources compare equal in the grid and in s_zaiko.
        cmd5.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20 ORDER BY YAKSUB20.yakname"
        da5.Fill(dt5)
        Me.DataGridView2.DataSource = dt5
        Me.DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt5.Dispose()
        da5.Dispose()
        cmd5.Dispose()
        con5.Dispose()

        Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + 100
        Application.DoEvents()

        ' The load loop's share of the bar is 800 units spread over the rows; for example, 400
        ' drugs give Fix(800/400) = 2 per row. Rounding down can leave the bar short, and it is
        ' set to Maximum after the loop.
        bar_count1 = Fix(800 / Me.DataGridView2.RowCount)
        stock_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb"

        Dim con As New System.Data.OleDb.OleDbConnection _
   ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim cmd As System.Data.OleDb.OleDbCommand = con.CreateCommand()
        Dim i As Integer
        Dim j As Integer

        ' One connection stays open for the whole per-drug lookup loop and is closed after it.
        con.Open()

        ' j is incremented once per drug, so DataGridView3 row j is the row being written for
        ' YAKSUB20 row i.
        For i = 0 To Me.DataGridView2.RowCount - 1

            cmd.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView2.Item(0, i).Value))
            Dim yname As String = ""
            ' ExecuteScalar returns Nothing when no s_zaiko row matches, and VB treats Nothing as
            ' equal to "", which sends the drug to the new-row branch.
            yname = cmd.ExecuteScalar()

            If yname = "" Then

                ' A drug without a saved row starts with an empty count. Its unit and price come
                ' from YAKSUB20, and its dosage form and transitional deadline come from the
                ' master CSV.
                Me.DataGridView3.Rows.Add()
                Me.DataGridView3.Item(0, j).Value = Me.DataGridView2.Item(0, i).Value
                Me.DataGridView3.Item(1, j).Value = Me.DataGridView2.Item(1, i).Value
                Me.DataGridView3.Item(3, j).Value = Me.DataGridView2.Item(2, i).Value
                Me.DataGridView3.Item(4, j).Value = ""
                Me.DataGridView3.Item(5, j).Value = Me.DataGridView2.Item(3, i).Value
                Me.DataGridView3.Item(7, j).Value = zaikei(Me.DataGridView2.Item(0, i).Value)
                ' limit_k returns "" when the drug has no deadline or is missing from the CSV;
                ' otherwise its yyyymmdd value is turned into an era date.
                If limit_k(Me.DataGridView2.Item(0, i).Value) = "" Then
                    Me.DataGridView3.Item(8, j).Value = ""
                Else
                    Me.DataGridView3.Item(8, j).Value = hizuke_h_h(limit_k(Me.DataGridView2.Item(0, i).Value))
                    ' Once the deadline has passed, the displayed price becomes 0. The comparison
                    ' is between era strings, so R06/03/31 sorts before R06/05/10 and counts as
                    ' past on that day.
                    If hizuke_h_h(limit_k(Me.DataGridView2.Item(0, i).Value)) < hizuke_h(Now) Then
                        Me.DataGridView3.Item(5, j).Value = "0"
                    End If
                End If
            Else
                ' The saved row is copied from DataGridView5. s_zaiko stores the deadline before
                ' the dosage form, so fields 7 and 8 swap places on their way into the grid.
                For l As Integer = 0 To Me.DataGridView5.RowCount - 1
                    If Me.DataGridView5.Item(0, l).Value = Me.DataGridView2.Item(0, i).Value Then
                        Me.DataGridView3.Rows.Add()
                        Me.DataGridView3.Item(0, j).Value = Me.DataGridView5.Item(0, l).Value
                        Me.DataGridView3.Item(1, j).Value = Me.DataGridView5.Item(1, l).Value
                        Me.DataGridView3.Item(2, j).Value = Me.DataGridView5.Item(2, l).Value
                        Me.DataGridView3.Item(3, j).Value = Me.DataGridView5.Item(3, l).Value
                        Me.DataGridView3.Item(4, j).Value = Me.DataGridView5.Item(4, l).Value
                        Me.DataGridView3.Item(5, j).Value = Me.DataGridView5.Item(5, l).Value
                        Me.DataGridView3.Item(6, j).Value = Me.DataGridView5.Item(6, l).Value
                        Me.DataGridView3.Item(7, j).Value = Me.DataGridView5.Item(8, l).Value
                        Me.DataGridView3.Item(8, j).Value = Me.DataGridView5.Item(7, l).Value
                        Me.DataGridView3.Item(9, j).Value = Me.DataGridView5.Item(9, l).Value
                        Exit For
                    End If
                Next
            End If
            j = j + 1
            Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + bar_count1
            Application.DoEvents()
        Next

        con.Close()
        Form26.ProgressBar1.Value = Form26.ProgressBar1.Maximum
        Application.DoEvents()
        Form26.Dispose()

        ' z_day, s_cost and dosage form stay hidden but remain in the grid because the save paths
        ' read them.
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(6).Visible = False
        DataGridView3.Columns(7).Visible = False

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

        ' color_ck reads the deadline column, so it can only run after the loop has filled every
        ' row.
        color_ck()


        ' The code, name, unit, price and deadline columns are locked, and the count column is
        ' explicitly left editable.
        DataGridView3.Columns(0).ReadOnly = True
        DataGridView3.Columns(1).ReadOnly = True
        DataGridView3.Columns(2).ReadOnly = False
        DataGridView3.Columns(3).ReadOnly = True
        DataGridView3.Columns(5).ReadOnly = True
        DataGridView3.Columns(8).ReadOnly = True

        ' Drops the default selection of the first row so no drug appears chosen before the user
        ' picks one.
        If DataGridView3.RowCount > 0 Then
            DataGridView3.Rows(0).Selected = False
        End If
        ' DataGridView4 is the import staging grid, and its order differs from DataGridView3: 4
        ' price, 5 deadline, 6 dosage form, 7 count date, 8 received amount. csv_ck maps between
        ' the two layouts.
        DataGridView4.Columns.Add(1, "knpplus")
        DataGridView4.Columns(0).HeaderText = "knpplus"
        DataGridView4.Columns.Add(1, "yakname")
        DataGridView4.Columns(1).HeaderText = "yakname"
        DataGridView4.Columns.Add(1, "amount")
        DataGridView4.Columns(2).HeaderText = "amount"
        DataGridView4.Columns.Add(1, "yakunit")
        DataGridView4.Columns(3).HeaderText = "yakunit"
        DataGridView4.Columns.Add(1, "yakcost")
        DataGridView4.Columns(4).HeaderText = "yakcost"
        DataGridView4.Columns.Add(1, "limit")
        DataGridView4.Columns(5).HeaderText = "limit"
        DataGridView4.Columns.Add(1, "zaikei")
        DataGridView4.Columns(6).HeaderText = "zaikei"
        DataGridView4.Columns.Add(1, "kakutei")
        DataGridView4.Columns(7).HeaderText = "kakutei"

        DataGridView4.Columns.Add(1, "nyuko")
        DataGridView4.Columns(8).HeaderText = "nyuko"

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

        DataGridView4.Columns(6).Visible = False
        DataGridView4.Columns(8).Visible = False

        ' Capping both pickers at the current time keeps the count dates from being set in the
        ' future.
        Me.DateTimePicker1.MaxDate = Now
        Me.DateTimePicker2.MaxDate = Now

        ' Form6 stays hidden while this form is in use.
        Form6.Visible = False

        Me.TextBox1.Focus()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A failed database write sets Err and execution continues; only the zaiko and tana pass
        ' below checks Err.
        On Error Resume Next
        kansei_ck = 1
        ' The first row with an empty or DBNull count fails the check, is scrolled into view and
        ' receives the current cell.
        For i As Integer = 0 To Me.DataGridView3.RowCount - 1
            If Me.DataGridView3.Item(2, i).Value Is DBNull.Value Or Me.DataGridView3.Item(2, i).Value = "" Then
                kansei_ck = 0
                Me.DataGridView3.FirstDisplayedScrollingRowIndex = i
                Me.DataGridView3.CurrentCell = Me.DataGridView3.Rows(i).Cells(0)
                Exit For
            End If
        Next

        ' Non-numeric counts stop the method here, before any confirmation; db_amount_ck has
        ' already shown its own message.
        amount_ck = 0
        db_amount_ck()
        If amount_ck = 1 Then
            Exit Sub
        End If

        If kansei_ck = 0 Then
            MsgBox("すべての在庫入力されていません", MsgBoxStyle.OkOnly, "薬品登録")

        ElseIf Me.DataGridView3.RowCount > 0 Then
            If MsgBox("薬品在庫登録しますか？", MsgBoxStyle.YesNo, "薬品登録") = MsgBoxResult.Yes Then
                Form14.Show()
                If Me.DataGridView3.RowCount > 0 Then
                    ' Two passes each add bar_count per row, so 3000 units are split over twice
                    ' the row count; for example, 500 rows give Fix(3000/1000) = 3.
                    bar_count = Fix(3000 / (Me.DataGridView3.RowCount * 2))
                End If
                Form14.ProgressBar1.Value = 0
                Me.Visible = False
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Application.DoEvents()

                ' Pass one upserts s_zaiko by code so the saved row carries the new count and
                ' date; rows with an empty count are skipped.
                For i As Integer = 0 To Me.DataGridView3.RowCount - 1
                    If Me.DataGridView3.Item(2, i).Value <> "" Then
                        Dim r4 As New System.Data.OleDb.OleDbConnection _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim r5 As System.Data.OleDb.OleDbCommand = r4.CreateCommand()
                        r5.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                        r5.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))

                        Dim yname As String = ""
                        r4.Open()
                        yname = r5.ExecuteScalar()
                        r4.Close()

                        ' With no saved row, the full ten-field s_zaiko row is inserted in table
                        ' order: code, name, count, unit, empty, price, empty, deadline, dosage
                        ' form and date. The dosage form is read again from the master CSV.
                        If yname = "" Then
                            Dim r6 As New System.Data.OleDb.OleDbConnection _
                                     ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim r7 As System.Data.OleDb.OleDbCommand = r6.CreateCommand()

                            r7.CommandText = "INSERT INTO s_zaiko VALUES (?,?,?,?,?,?,?,?,?,?)"
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(3, i).Value))
                            r7.Parameters.AddWithValue("?", "")
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(5, i).Value))
                            r7.Parameters.AddWithValue("?", "")
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(8, i).Value))
                            r7.Parameters.AddWithValue("?", zaikei(Me.DataGridView3.Item(0, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(9, i).Value))

                            r6.Open()
                            r7.ExecuteNonQuery()
                            r6.Close()
                        Else
                            Dim r8 As New System.Data.OleDb.OleDbConnection _
                                     ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim r9 As System.Data.OleDb.OleDbCommand = r8.CreateCommand()

                            ' For an existing drug only the count and date change; the name, price
                            ' and deadline already stored in s_zaiko are kept.
                            r9.CommandText = "UPDATE s_zaiko SET amount=?,kakutei=? WHERE knpplus =?"
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, i).Value))
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(9, i).Value))
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))

                            r8.Open()
                            r9.ExecuteNonQuery()
                            r8.Close()

                        End If
                    End If

                    Form14.ProgressBar1.Value = Form14.ProgressBar1.Value + bar_count
                    Application.DoEvents()
                Next

                ' Pass two walks with a moving end. A written row is removed, so the next row
                ' slides into index j and j_end shrinks; j advances only past rows without a
                ' count.
                Dim j As Integer = 0
                Dim j_end As Integer = Me.DataGridView3.RowCount
                While j < j_end

                    Form14.ProgressBar1.Value = Form14.ProgressBar1.Value + bar_count
                    Form14.Label1.Text = Me.DataGridView3.Item(1, j).Value
                    Application.DoEvents()

                    If Me.DataGridView3.Item(2, j).Value <> "" Then
                        Dim y As New System.Data.OleDb.OleDbConnection _
      ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim cmd4 As System.Data.OleDb.OleDbCommand = y.CreateCommand()

                        ' zaiko rows have 13 fields. The fifth is the day after the count date:
                        ' R06/05/10 goes through hizuke to 2024/05/10 (Str adds a leading space),
                        ' DateAdd moves it to the next day, and hizuke_h turns it back into
                        ' R06/05/11 when dates print as yyyy/MM/dd.
                        cmd4.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        ' With no deadline, the price comes from the grid and the deadline field
                        ' stays empty.
                        If Me.DataGridView3.Item(8, j).Value = "" Then

                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, j).Value))
                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, j).Value))
                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, j).Value))
                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(3, j).Value))
                            cmd4.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(Me.DataGridView3.Item(9, j).Value))))
                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(5, j).Value))
                            cmd4.Parameters.AddWithValue("?", "")
                            cmd4.Parameters.AddWithValue("?", "")
                            cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(7, j).Value))
                            cmd4.Parameters.AddWithValue("?", "")
                            cmd4.Parameters.AddWithValue("?", "")
                            cmd4.Parameters.AddWithValue("?", "")
                            cmd4.Parameters.AddWithValue("?", "")

                        Else
                            ' With a deadline already passed (a text comparison of era strings),
                            ' the price is written as 0 and the deadline is kept.
                            If Me.DataGridView3.Item(8, j).Value < hizuke_h(Now) Then
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(3, j).Value))
                                cmd4.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(Me.DataGridView3.Item(9, j).Value))))
                                cmd4.Parameters.AddWithValue("?", "0")
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(8, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(7, j).Value))
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")


                            Else
                                ' With a deadline still ahead, both the price and the deadline are
                                ' written as shown in the grid.
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(3, j).Value))
                                cmd4.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(Me.DataGridView3.Item(9, j).Value))))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(5, j).Value))
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(8, j).Value))
                                cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(7, j).Value))
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")
                                cmd4.Parameters.AddWithValue("?", "")
                            End If
                        End If

                        ' Err is cleared so the check below reflects only this row's zaiko and
                        ' tana writes.
                        Err.Clear()
                        y.Open()
                        cmd4.ExecuteNonQuery()
                        ' The same command and open connection are reused for the five-field tana
                        ' row, which holds the code and name with the other fields empty.
                        cmd4.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                        cmd4.Parameters.Clear()
                        cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, j).Value))
                        cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, j).Value))
                        cmd4.Parameters.AddWithValue("?", "")
                        cmd4.Parameters.AddWithValue("?", "")
                        cmd4.Parameters.AddWithValue("?", "")
                        If Err.Number = 0 Then cmd4.ExecuteNonQuery()

                        y.Close()
                        ' The tana row is written only after its zaiko row. A failed write stops
                        ' the registration here: the row stays in the grid, and kousin and the
                        ' success message are skipped.
                        If Err.Number <> 0 Then
                            Form14.Close()
                            MsgBox("登録できませんでした" & ControlChars.CrLf & Err.Description, MsgBoxStyle.Exclamation, "薬品登録")
                            Me.Visible = True
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If

                        ' Only rows written without an error leave the grid, so a later
                        ' registration resends whatever is left.
                        Me.DataGridView3.Rows.RemoveAt(j)
                        j_end = j_end - 1
                    Else
                        j = j + 1
                    End If
                End While
                ' After both passes, kousin records the next day's era date with shoki set to 1,
                ' and Form6.calender_start gets the same value; a run on 2024/05/10 stores
                ' R06/05/11.
                Dim con10 As New System.Data.OleDb.OleDbConnection _
    ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd10 As System.Data.OleDb.OleDbCommand = con10.CreateCommand()
                Dim strDate10 As String = hizuke_h(DateAdd("d", 1, Now))
                cmd10.CommandText = "UPDATE kousin SET kousin_day = " & Chr(34) & strDate10 & Chr(34) & "," _
                    & "shoki = " & Chr(34) & "1" & Chr(34) _
                + " WHERE number = " & Chr(39) & "1" & Chr(39)
                con10.Open()
                cmd10.ExecuteNonQuery()
                con10.Close()
                Form6.calender_start = strDate10

                Form14.Close()
                MessageBox.Show("登録しました", "薬品登録")

                ' If rows remain, the form reappears. If not, it is disposed and Form6.count is
                ' set afterwards, so Form6 reads 2 rather than the 1 that closing sets.
                If Me.DataGridView3.RowCount > 0 Then
                    Me.Visible = True
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                Else
                    Me.Dispose()
                    Form6.count = 2
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns an era string such as R06/05/10 or H30/04/01 into a western date. The two digits after
    ''' the letter are the era year, and the /MM and /dd parts are kept: R06 gives 2018+6 = 2024 and
    ''' H30 gives 2008+30−20 = 2018. Any first letter other than H is treated as R, and Str puts a
    ''' leading space before the year.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If

    End Function
    ''' <summary>
    ''' Turns a yyyy/MM/dd-shaped string into an era string, reading the year from positions 1–4,
    ''' the month from 6–7 and the day from 9–10. And binds before Or, so Reiwa applies from month 5
    ''' of 2019 or from any year after 2019: 2019/05/01 gives R01/05/01, 2019/04/30 gives H31/04/30,
    ''' and 2024/05/10 gives R06/05/10.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim era As String
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            era = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & era & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            era = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & era & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
    End Function
    ''' <summary>
    ''' Does the same conversion for the master CSV's yyyymmdd deadlines, where "0" means there is
    ''' none and gives "". The era is chosen by numeric value: 20190501 gives R01/05/01 and 20190430
    ''' gives H31/04/30.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim era As String
        If s = "0" Then
            hizuke_h_h = ""
        ElseIf Val(s) >= 20190501 Then
            era = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h_h = "R" & era & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        Else
            era = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h_h = "H" & era & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        End If
    End Function
    ''' <summary>
    ''' Closes only after confirmation; closing also runs Form28_FormClosing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim result As MsgBoxResult
        result = MsgBox("画面を閉じますか？", MsgBoxStyle.YesNo, "薬品登録")
        If result = MsgBoxResult.No Then Exit Sub
        Me.Close()
    End Sub

    Private Sub Form28_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closed by 終了 or its close box: Form6, waiting for count, ends the program.
        Form6.count = 1
    End Sub

    ''' <summary>
    ''' Fills every empty count with 0 and stamps DateTimePicker2's date on those rows. db3_ck holds
    ''' off the change handler so it doesn't restamp each cell.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim result As MsgBoxResult
        result = MsgBox("未入力の在庫数を０にしてよろしいですか", MsgBoxStyle.YesNo, "薬品登録")
        If result = MsgBoxResult.Yes Then
            db3_ck = 1
            For i As Integer = 0 To Me.DataGridView3.RowCount - 1
                If Me.DataGridView3.Item(2, i).Value = "" Then
                    Me.DataGridView3.Item(2, i).Value = "0"
                    Me.DataGridView3.Item(9, i).Value = hizuke_h(Me.DateTimePicker2.Value)
                End If
            Next
            db3_ck = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps the count date in step with the count on the selected row: a non-empty count stamps
    ''' DateTimePicker2's date, and an emptied count clears the date.
    ''' </summary>
    Private Sub DataGridView3_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged
        If db3_ck = 1 Then Exit Sub
        ' Its own write to the date must not call it again: Mono raises the event for an equal value.
        db3_ck = 1
        If Me.DataGridView3.SelectedCells(2).Value <> "" Then
            Me.DataGridView3.SelectedCells(9).Value = hizuke_h(Me.DateTimePicker2.Value)

        ElseIf Me.DataGridView3.SelectedCells(2).Value = "" Then
            Me.DataGridView3.SelectedCells(9).Value = ""
        End If
        db3_ck = 0

    End Sub

    ''' <summary>
    ''' The editing text box is reused between cells, so the key filter is always removed first and
    ''' added back only for the count column. Without that step it would stack up or stay attached
    ''' to other columns.
    ''' </summary>
    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, _
ByVal e As DataGridViewEditingControlShowingEventArgs) _
Handles DataGridView3.EditingControlShowing
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim tb As DataGridViewTextBoxEditingControl = _
                CType(e.Control, DataGridViewTextBoxEditingControl)

            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            If dgv.CurrentCell.OwningColumn.Index = 2 Then
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If
        End If
    End Sub
    ''' <summary>
    ''' Allows only digits, backspace, '.' and '-'; any other key beeps and is dropped. The order of
    ''' characters isn't checked, so a value like 1.2.3 still gets through to db_amount_ck.
    ''' </summary>
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If ((e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack _
 And e.KeyChar <> "."c And e.KeyChar <> "-"c) Then
            Beep()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Scans the drug-master CSV from the top for the line whose field 2 equals the code and
    ''' returns field 27 without quotes; a code that isn't found, or an empty field, gives "9". The
    ''' file is opened and read again on every call, and lines are split on bare commas.
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String
        zaikei = ""
        'CSVファイルのパスを指定してStreamReaderオブジェクトを取得する
        Dim sr As New System.IO.StreamReader(dir_csv, _
                                             System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim line As String = sr.ReadLine()
        '読み込めなくなるまで繰り返す
        While Not IsNothing(line)
            Dim stArray As String() = line.Split(","c)
            Dim str0, str1 As String
            str0 = stArray(2)
            str0 = str0.Replace(Chr(34), "")
            str1 = stArray(27)
            str1 = str1.Replace(Chr(34), "")
            If k_number = str0 Then
                zaikei = str1
                Exit While
            Else
                line = sr.ReadLine()
            End If
        End While
        '閉じる
        sr.Close()
        If zaikei = "" Then
            zaikei = "9"
        End If
    End Function
    ''' <summary>
    ''' Uses the same scan but returns field 33; a value of 0, or a code not in the file, gives "".
    ''' The loop stops at the first matching line either way.
    ''' </summary>
    Private Function limit_k(ByVal limit As String) As String
        limit_k = ""
        'CSVファイルのパスを指定してStreamReaderオブジェクトを取得する
        Dim sr As New System.IO.StreamReader(dir_csv, _
                                             System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim line As String = sr.ReadLine()
        '読み込めなくなるまで繰り返す
        While Not IsNothing(line)
            Dim stArray As String() = line.Split(","c)
            Dim str0, str1 As String
            str0 = stArray(2)
            str0 = str0.Replace(Chr(34), "")
            str1 = stArray(33)
            str1 = str1.Replace(Chr(34), "")
            If limit = str0 Then
                limit_k = str1
                If limit_k <> "0" Then
                    Exit While
                Else
                    limit_k = ""
                    Exit While
                End If
            Else
                line = sr.ReadLine()
            End If
        End While
        '閉じる
        sr.Close()
    End Function

    ''' <summary>
    ''' Colors DataGridView3 rows that have a deadline: pink once the deadline text sorts before
    ''' today's era date, yellow otherwise. Rows without a deadline keep their color, and colors set
    ''' earlier are never cleared here.
    ''' </summary>
    Private Sub color_ck()
        For i As Integer = 0 To Me.DataGridView3.RowCount - 1
            If Me.DataGridView3.Item(8, i).Value <> "" Then
                If Me.DataGridView3.Item(8, i).Value < hizuke_h(Now) Then
                    Me.DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf Me.DataGridView3.Item(8, i).Value >= hizuke_h(Now) Then
                    Me.DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every count and count date after confirmation; db3_ck keeps the change handler quiet
    ''' during the loop.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim result As MsgBoxResult
        result = MsgBox("在庫数をすべて消してよろしいですか", MsgBoxStyle.YesNo, "薬品登録")
        If result = MsgBoxResult.Yes Then
            db3_ck = 1
            For i As Integer = 0 To Me.DataGridView3.RowCount - 1
                Me.DataGridView3.Item(2, i).Value = ""
                Me.DataGridView3.Item(9, i).Value = ""
            Next
            db3_ck = 0
        End If
    End Sub
    ''' <summary>
    ''' Checks non-empty counts with Decimal.TryParse, so 12, 0.5 and -3 pass while a lone '-' or
    ''' 1.2.3 fails. At the first failure it scrolls to the row, shows a message and sets amount_ck;
    ''' empty counts are left for the caller to judge.
    ''' </summary>
    Private Sub db_amount_ck()
        For i As Integer = 0 To Me.DataGridView3.RowCount - 1
            Dim number As Decimal
            If Me.DataGridView3.Item(2, i).Value <> "" Then
                If Decimal.TryParse(Me.DataGridView3.Item(2, i).Value, number) = False Then
                    Me.DataGridView3.FirstDisplayedScrollingRowIndex = i
                    Me.DataGridView3.CurrentCell = Me.DataGridView3.Rows(i).Cells(0)
                    MessageBox.Show("数値以外は入力できません。")
                    amount_ck = 1
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Imports counts from a chosen CSV into DataGridView4, fills each row from the drug master,
    ''' and then merges the rows into DataGridView3 through csv_ck. On Error Resume Next lets a
    ''' short line fail its field reads without stopping the import.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next

        ' db3_ck stays 1 for the whole import so the merge's writes to count cells don't restamp
        ' dates.
        db3_ck = 1
        db4_count = 0
        Me.DataGridView4.Rows.Clear()
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        OpenFileDialog1.Filter = "csvファイル(*.csv)|*.csv"
        If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            csv_zaiko_faile = Me.OpenFileDialog1.FileName
            Me.Enabled = False
            Form27.Show()

            ' Keeps the message loop running until count is set to 1 or 2 from outside this
            ' method; 2 abandons the import.
            Do
                System.Windows.Forms.Application.DoEvents()
                If count = 1 Then
                    Exit Do
                ElseIf count = 2 Then
                    count = 0
                    db3_ck = 0
                    Exit Sub
                End If
            Loop
            Me.Enabled = True
            Form25.Show()
            Form25.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Form25.ProgressBar1.Maximum = 4000
            Form25.ProgressBar1.Value = 0
            System.Windows.Forms.Application.DoEvents()

            Me.Visible = False
            Dim filename As String = csv_zaiko_faile
            'おまじないのため
            Dim kikin As String = ""
            Dim yakname As String = ""
            Dim zaiko As String = ""
            Dim nyuko As String = ""
            Dim bar_read As Single = 0
            'CSVファイルのパスを指定してStreamReaderオブジェクトを取得する
            Dim sr1 As New System.IO.StreamReader(filename, _
                                                 System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim line1 As String = sr1.ReadLine()
            '読み込めなくなるまで繰り返す
            While Not IsNothing(line1)

                ' Each line read adds half a unit, so 1000 lines move the bar to 500 of its 4000.
                bar_read = bar_read + 0.5
                Form25.ProgressBar1.Value = Fix(bar_read)
                System.Windows.Forms.Application.DoEvents()

                Err.Clear()
                Dim stArray1 As String() = line1.Split(","c)

                kikin = stArray1(kikin_retu)
                ' The code is cut to its first nine characters to match the codes loaded from
                ' YAKSUB20.
                kikin = Trim(Strings.Left(kikin.Replace(Chr(34), ""), 9))
                yakname = stArray1(yakname_retu)
                yakname = Trim(yakname.Replace(Chr(34), ""))
                zaiko = stArray1(zaiko_retu)
                zaiko = Trim(zaiko.Replace(Chr(34), ""))

                If nyuko_retu >= 0 Then
                    nyuko = stArray1(nyuko_retu)
                    nyuko = Trim(nyuko.Replace(Chr(34), ""))
                End If

                ' Lines with an empty count, or too few fields for the chosen columns, are
                ' skipped. db4_count is the next free row.
                If zaiko <> "" And Err.Number = 0 Then
                    Me.DataGridView4.Rows.Add()
                    Me.DataGridView4.Item(0, db4_count).Value = kikin
                    ' Names are converted to half-width characters before they are shown or
                    ' merged.
                    Me.DataGridView4.Item(1, db4_count).Value = StrConv(yakname, VbStrConv.Narrow)
                    Me.DataGridView4.Item(2, db4_count).Value = zaiko
                    Me.DataGridView4.Item(8, db4_count).Value = nyuko

                    db4_count += 1
                End If


                '次の行を読み込む
                line1 = sr1.ReadLine()
            End While

            'CSVファイルを閉じる
            sr1.Close()

            ' The rest of the 4000 units is split over the imported rows: after 1000 lines the bar
            ' is at 500, and 350 rows get Fix(3500/350) = 10 each.
            bar_count4 = Fix((4000 - Form25.ProgressBar1.Value) / Me.DataGridView4.RowCount)
            For n As Integer = 0 To Me.DataGridView4.RowCount - 1
                Form25.ProgressBar1.Value = Form25.ProgressBar1.Value + bar_count4
                System.Windows.Forms.Application.DoEvents()

                'CSVファイルのパスを指定してStreamReaderオブジェクトを取得する
                Dim sr As New System.IO.StreamReader(dir_csv, _
                                                     System.Text.Encoding.GetEncoding("Shift-JIS"))
                Dim line As String = sr.ReadLine()
                'おまじないのため
                Dim stArray As String()
                Dim str0 As String = ""
                Dim str1 As String = ""
                Dim str2 As String = ""
                Dim str3 As String = ""
                Dim str4 As String = ""
                Dim str5 As String = ""
                '読み込めなくなるまで繰り返す
                While Not IsNothing(line)
                    'コンマで区切って配列で受け取る
                    stArray = line.Split(","c)

                    str0 = stArray(2)
                    str0 = str0.Replace(Chr(34), "")
                    str1 = stArray(4)
                    str1 = str1.Replace(Chr(34), "")
                    str2 = stArray(9)
                    str2 = str2.Replace(Chr(34), "")
                    str3 = stArray(11)
                    str3 = str3.Replace(Chr(34), "")
                    str4 = stArray(33)
                    str4 = str4.Replace(Chr(34), "")
                    str5 = stArray(6)
                    str5 = str5.Replace(Chr(34), "")

                    If str0 = Me.DataGridView4.Item(0, n).Value Then
                        Me.DataGridView4.Item(3, n).Value = str2
                        Me.DataGridView4.Item(4, n).Value = str3
                        Me.DataGridView4.Item(7, n).Value = hizuke_h(Me.DateTimePicker1.Value)
                        If str4 = "0" Then
                            Me.DataGridView4.Item(5, n).Value = ""
                        Else
                            Me.DataGridView4.Item(5, n).Value = hizuke_h_h(str4)
                        End If
                        Me.DataGridView4.Item(6, n).Value = zaikei(Me.DataGridView4.Item(0, n).Value)
                        Exit While
                    Else
                        '次の行から読み込む
                        line = sr.ReadLine()
                    End If
                End While
                ' line is Nothing only when the scan ran out without a match; such a row gets the
                ' count date, price 0 and dosage form 99.
                If IsNothing(line) Then
                    Me.DataGridView4.Item(7, n).Value = hizuke_h(Me.DateTimePicker1.Value)
                    Me.DataGridView4.Item(4, n).Value = "0"
                    Me.DataGridView4.Item(6, n).Value = "99"
                End If
                'CSVファイルを閉じる
                sr.Close()
            Next
            ' color_ck1 colors rows by deadline first, and db1_ck_color then paints price-0 rows
            ' pink over that.
            color_ck1()
            db1_ck_color()
            Form25.ProgressBar1.Value = Form25.ProgressBar1.Maximum
            System.Windows.Forms.Application.DoEvents()
            Form25.Cursor = System.Windows.Forms.Cursors.Default
            Form25.Dispose()
            Me.Visible = True

            If Me.DataGridView4.RowCount > 0 Then
                Me.DataGridView4.Rows(0).Selected = False
            End If

            ' csv_ck moves every staged row into DataGridView3, and then both coloring passes run
            ' again on DataGridView3.
            csv_ck()
            color_ck()

            db1_ck_color1()

        End If

        ' Both flags are reset here and on the cancel path, so the next import starts from the
        ' same state.
        count = 0
        db3_ck = 0

    End Sub
    ''' <summary>
    ''' Paints pink each DataGridView4 row whose price is "0", which includes codes missing from the
    ''' master CSV.
    ''' </summary>
    Public Sub db1_ck_color()
        For j As Integer = 0 To Me.DataGridView4.RowCount - 1
            If Me.DataGridView4.Item(4, j).Value = "0" Then
                Me.DataGridView4.Rows(j).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next
    End Sub

    ''' <summary>
    ''' Paints pink each DataGridView3 row priced "0", including rows whose price was zeroed on load
    ''' because the deadline had passed.
    ''' </summary>
    Public Sub db1_ck_color1()
        For k As Integer = 0 To Me.DataGridView3.RowCount - 1
            If Me.DataGridView3.Item(5, k).Value = "0" Then
                Me.DataGridView3.Rows(k).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the deadline coloring of color_ck to DataGridView4, whose deadline is in column 5.
    ''' </summary>
    Private Sub color_ck1()
        For i As Integer = 0 To Me.DataGridView4.RowCount - 1
            If Me.DataGridView4.Item(5, i).Value <> "" Then
                If Me.DataGridView4.Item(5, i).Value < hizuke_h(Now) Then
                    Me.DataGridView4.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf Me.DataGridView4.Item(5, i).Value >= hizuke_h(Now) Then
                    Me.DataGridView4.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the next DataGridView3 row whose name contains the text, continuing after the last
    ''' hit. The text is tried with ｰ turned into - and with - turned into ｰ, so either spelling
    ''' matches, and Like treats *, ?, # and [ in the text as pattern characters.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If kensaku_moji <> Me.TextBox1.Text Then
            kensaku_gyou = 0
        End If

        If Me.TextBox1.Text <> "" Then
            kensaku_moji = Me.TextBox1.Text
            Dim henkan As String = ""
            henkan = Replace(Me.TextBox1.Text, "ｰ", "-")
            Dim henkan1 As String = ""
            henkan1 = Replace(Me.TextBox1.Text, "-", "ｰ")

            While kensaku_gyou < Me.DataGridView3.RowCount
                If Me.DataGridView3.Item(1, kensaku_gyou).Value Like "*" + henkan + "*" _
 Or Me.DataGridView3.Item(1, kensaku_gyou).Value Like "*" + henkan1 + "*" Then
                    Me.DataGridView3.ClearSelection()
                    Me.DataGridView3.Rows(kensaku_gyou).Selected = True
                    Me.DataGridView3.FirstDisplayedScrollingRowIndex = kensaku_gyou
                    ' The resume point moves past the hit so the next click finds the following
                    ' match.
                    kensaku_gyou = kensaku_gyou + 1
                    Exit While
                End If
                kensaku_gyou = kensaku_gyou + 1
            End While

            ' Reaching RowCount, either by running out or by a hit on the last row, shows the end
            ' message and starts over at row 0.
            If kensaku_gyou = Me.DataGridView3.RowCount Then
                MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the same resumable search over DataGridView4 names, using the text exactly as typed.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If kensaku_moji1 <> Me.TextBox2.Text Then
            kensaku_gyou1 = 0
        End If

        If Me.TextBox2.Text <> "" Then
            kensaku_moji1 = Me.TextBox2.Text
            While kensaku_gyou1 < Me.DataGridView4.RowCount

                If Me.DataGridView4.Item(1, kensaku_gyou1).Value Like "*" + Me.TextBox2.Text + "*" Then
                    Me.DataGridView4.ClearSelection()
                    Me.DataGridView4.Rows(kensaku_gyou1).Selected = True
                    Me.DataGridView4.FirstDisplayedScrollingRowIndex = kensaku_gyou1
                    kensaku_gyou1 = kensaku_gyou1 + 1
                    Exit While

                End If
                kensaku_gyou1 = kensaku_gyou1 + 1
            End While
            If kensaku_gyou1 = Me.DataGridView4.RowCount Then
                MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou1 = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves the focus to the search button, so the next Enter press clicks it.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Button7.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves the focus to the DataGridView4 search button.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Button6.Focus()
        End If
    End Sub

    Private Sub dataGridView3_CellValidating(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
    Handles DataGridView3.CellValidating

        If Me.DataGridView3.Columns(e.ColumnIndex).Name = "amount" Then
            If e.FormattedValue IsNot Nothing AndAlso _
                    String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                Me.DataGridView3.Rows(e.RowIndex).ErrorText = _
                    "Company Name must not be empty"
                ' Cancel the event.
                e.Cancel = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Applies the same date update as CellValueChanged when an edit ends, without checking db3_ck.
    ''' </summary>
    Private Sub dataGridView3_CellEndEdit(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
    DataGridView3.CellEndEdit

        If Me.DataGridView3.SelectedCells(2).Value <> "" Then
            Me.DataGridView3.SelectedCells(9).Value = hizuke_h(Me.DateTimePicker2.Value)
        ElseIf Me.DataGridView3.SelectedCells(2).Value = "" Then
            Me.DataGridView3.SelectedCells(9).Value = ""
        End If

    End Sub

    ''' <summary>
    ''' Copies the count and date of the selected DataGridView4 row onto the selected DataGridView3
    ''' row, reading SelectedCells(2) and (7) from the first grid and writing SelectedCells(2) and
    ''' (9) in the second.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        If Me.DataGridView3.SelectedCells.Count > 0 And Me.DataGridView4.SelectedCells.Count > 0 Then
            Me.DataGridView3.SelectedCells(2).Value = Me.DataGridView4.SelectedCells(2).Value
            Me.DataGridView3.SelectedCells(9).Value = Me.DataGridView4.SelectedCells(7).Value
        End If
    End Sub

    ''' <summary>
    ''' Every pass removes row i from DataGridView4, so i never moves and the loop ends with
    ''' DataGridView4 empty. A code already in DataGridView3 takes the imported count and date at
    ''' its first match; otherwise a new row is appended at sc. Appended rows are searched too, so a
    ''' code repeated in the CSV ends with the count from its last line.
    ''' </summary>
    Public Sub csv_ck()
        Dim sc As Integer = Me.DataGridView3.RowCount
        Dim i As Integer = 0
        Dim i_end As Integer = Me.DataGridView4.RowCount
        While i < i_end
            For j As Integer = 0 To Me.DataGridView3.RowCount - 1
                If Me.DataGridView3.Item(0, j).Value = Me.DataGridView4.Item(0, i).Value Then
                    Me.DataGridView3.Item(2, j).Value = Me.DataGridView4.Item(2, i).Value
                    Me.DataGridView3.Item(9, j).Value = Me.DataGridView4.Item(7, i).Value
                    Me.DataGridView4.Rows.RemoveAt(i)
                    i_end = i_end - 1
                    ' Jumping to the label skips the append for a code that was already in
                    ' DataGridView3.
                    GoTo a
                End If
            Next
            ' In the new row, the price comes from column 4, the dosage form from 6, the deadline
            ' from 5 and the date from 7; z_day and s_cost stay empty.
            Me.DataGridView3.Rows.Add()
            Me.DataGridView3.Item(0, sc).Value = Me.DataGridView4.Item(0, i).Value
            Me.DataGridView3.Item(1, sc).Value = Me.DataGridView4.Item(1, i).Value
            Me.DataGridView3.Item(2, sc).Value = Me.DataGridView4.Item(2, i).Value
            Me.DataGridView3.Item(3, sc).Value = Me.DataGridView4.Item(3, i).Value
            Me.DataGridView3.Item(4, sc).Value = ""
            Me.DataGridView3.Item(5, sc).Value = Me.DataGridView4.Item(4, i).Value
            Me.DataGridView3.Item(6, sc).Value = ""
            Me.DataGridView3.Item(7, sc).Value = Me.DataGridView4.Item(6, i).Value
            Me.DataGridView3.Item(8, sc).Value = Me.DataGridView4.Item(5, i).Value
            Me.DataGridView3.Item(9, sc).Value = Me.DataGridView4.Item(7, i).Value

            Me.DataGridView4.Rows.RemoveAt(i)

            i_end = i_end - 1
            sc += 1
a:
        End While
    End Sub

    ''' <summary>
    ''' Temporary save needs at least one count and valid numbers. It writes only s_zaiko and leaves
    ''' the grid unchanged.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        tem_kansei_ck = 0
        For i As Integer = 0 To Me.DataGridView3.RowCount - 1
            If Me.DataGridView3.Item(2, i).Value <> "" Then
                tem_kansei_ck = 1
                Exit For
            End If
        Next

        amount_ck = 0
        db_amount_ck()
        If amount_ck = 1 Then
            Exit Sub
        End If

        If tem_kansei_ck = 0 Then
            MsgBox("在庫入力されていません", MsgBoxStyle.OkOnly, "一時保存")

        Else
            If MsgBox("保存してよろしいですか", MsgBoxStyle.YesNo, "一時保存") = MsgBoxResult.Yes Then
                Form24.Show()
                Me.Enabled = False
                Form24.Text = "一時保存"
                Form24.Label1.Text = "一時保存中"
                Form24.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Form24.ProgressBar1.Maximum = 2000
                ' 2000 units are spread over all rows, filled or not; for example, 250 rows give
                ' Fix(2000/250) = 8 per row.
                bar_count3 = Fix(2000 / Me.DataGridView3.RowCount)
                Form24.ProgressBar1.Value = 0
                Application.DoEvents()

                ' Rows with a count are upserted as in registration. For rows without one, any
                ' saved s_zaiko row is deleted, so a cleared count is not loaded back next time.
                For i As Integer = 0 To Me.DataGridView3.RowCount - 1
                    If Me.DataGridView3.Item(2, i).Value <> "" Then
                        Dim r4 As New System.Data.OleDb.OleDbConnection _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim r5 As System.Data.OleDb.OleDbCommand = r4.CreateCommand()
                        r5.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                        r5.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))

                        Dim yname As String = ""
                        r4.Open()
                        yname = r5.ExecuteScalar()
                        r4.Close()

                        If yname = "" Then
                            Dim r6 As New System.Data.OleDb.OleDbConnection _
                                     ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim r7 As System.Data.OleDb.OleDbCommand = r6.CreateCommand()

                            r7.CommandText = "INSERT INTO s_zaiko VALUES (?,?,?,?,?,?,?,?,?,?)"
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(1, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(3, i).Value))
                            r7.Parameters.AddWithValue("?", "")
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(5, i).Value))
                            r7.Parameters.AddWithValue("?", "")
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(8, i).Value))
                            r7.Parameters.AddWithValue("?", zaikei(Me.DataGridView3.Item(0, i).Value))
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(9, i).Value))

                            r6.Open()
                            r7.ExecuteNonQuery()
                            r6.Close()
                        Else
                            Dim r8 As New System.Data.OleDb.OleDbConnection _
                                    ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim r9 As System.Data.OleDb.OleDbCommand = r8.CreateCommand()

                            r9.CommandText = "UPDATE s_zaiko SET amount=?,kakutei=? WHERE knpplus =?"
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(2, i).Value))
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(9, i).Value))
                            r9.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))

                            r8.Open()
                            r9.ExecuteNonQuery()
                            r8.Close()
                        End If
                    Else

                        ' An empty count is checked against s_zaiko, and the row is removed only
                        ' if it exists.
                        Dim r4 As New System.Data.OleDb.OleDbConnection _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim r5 As System.Data.OleDb.OleDbCommand = r4.CreateCommand()
                        r5.CommandText = "SELECT yakname FROM s_zaiko WHERE knpplus = ?"
                        r5.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))

                        Dim yname As String = ""
                        r4.Open()
                        yname = r5.ExecuteScalar()
                        r4.Close()
                        If yname <> "" Then
                            Dim r6 As New System.Data.OleDb.OleDbConnection _
                                    ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                            Dim r7 As System.Data.OleDb.OleDbCommand = r6.CreateCommand()
                            r7.CommandText = "DELETE FROM s_zaiko WHERE knpplus = ?"
                            r7.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.Item(0, i).Value))
                            r6.Open()
                            r7.ExecuteNonQuery()
                            r6.Close()
                        End If

                    End If
                    Form24.ProgressBar1.Value = Form24.ProgressBar1.Value + bar_count3
                    Application.DoEvents()
                Next
                Form24.ProgressBar1.Value = Form24.ProgressBar1.Maximum
                Application.DoEvents()

                Dim con10 As New System.Data.OleDb.OleDbConnection _
                                   ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim cmd10 As System.Data.OleDb.OleDbCommand = con10.CreateCommand()
                ' shoki 2 marks the temporary-save state in kousin, whereas registration writes 1;
                ' kousin_day is not changed here.
                cmd10.CommandText = "UPDATE kousin SET shoki = " & Chr(34) & "2" & Chr(34) _
                + " WHERE number = " & Chr(39) & "1" & Chr(39)
                con10.Open()
                cmd10.ExecuteNonQuery()
                con10.Close()
                Form24.Close()
                Form24.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
                MsgBox("保存しました", MsgBoxStyle.OkOnly, "一時保存")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes the selected DataGridView3 row only when its code is absent from YAKSUB20, so drugs
    ''' listed there can't be dropped. The row leaves the grid only, not s_zaiko.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Me.DataGridView3.SelectedCells.Count > 0 Then
            Dim find As String = ""
            find = yaksub20_ck()
            If find = "" Then
                Dim result As MsgBoxResult
                result = MsgBox("削除してよろしいですか", MsgBoxStyle.YesNo, "薬品削除")
                If result = MsgBoxResult.Yes Then
                    Me.DataGridView3.Rows.RemoveAt(Me.DataGridView3.SelectedCells(0).RowIndex)
                End If
            Else
                MessageBox.Show("YAKSUB20に登録されています" & vbCrLf & "削除できません!!", "薬品削除")
            End If
            Me.TextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Returns the first column (the nine-character code) of the first YAKSUB20 row matching the
    ''' selected code, or "" when ExecuteScalar finds nothing and returns Nothing. It opens the
    ''' database at Form6.dir_mdb.
    ''' </summary>
    Private Function yaksub20_ck()
        Dim y As New System.Data.OleDb.OleDbConnection _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Dim cmd4 As System.Data.OleDb.OleDbCommand = y.CreateCommand()
        y.Open()
        cmd4.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20 WHERE Left(YAKSUB20.knpplus,9) = ?"
        cmd4.Parameters.AddWithValue("?", Convert.ToString(Me.DataGridView3.SelectedCells(0).Value))
        Dim kakutei As String = ""
        kakutei = cmd4.ExecuteScalar()
        y.Close()
        yaksub20_ck = kakutei
    End Function
End Class
