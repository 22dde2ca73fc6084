''' <summary>
''' Runs a monthly stock update against a Jet database, using the grids as working tables that are
''' read and edited by column index, with one UPDATE or DELETE per changed row. It loads zaiko and
''' go_out, deducts quantities dispensed since each item's start date (read from the database at
''' Form6.dir_mdb) and adds receipts up to sensengetumatu. It then saves the new amounts and deletes
''' the receipts it counted. After the public count field is set while Form38 is shown, yaka_ck
''' refreshes prices and limit dates from the master CSVs, items past their limit get their price
''' zeroed, and hot_ck prunes yakhot against the file at Form6.dir_yakhot. ProgressBar1 is shared by
''' all steps: 3000 units per pass over zaiko and 300 for yakhot.
''' </summary>
Public Class Form8
    ''' <summary>
    ''' Per-row progress steps: bar_count for both passes over zaiko, bar_count1 for the limit pass,
    ''' bar_count2 for yaka_ck and bar_count3 for hot_ck. count is polled while Form38 is shown: 1
    ''' continues, 2 skips to the end.
    ''' </summary>
    Public count As Integer = 0, bar_count As Integer = 0, bar_count1 As Integer = 0, bar_count2 As Integer = 0, _
        bar_count3 As Integer = 0
    ''' <summary>
    ''' Era-formatted (R or H) last days of last month and of the month before, built by hizuke_h;
    ''' sensengetumatu is the upper bound of every date range in getuji_kousin.
    ''' </summary>
    Public sengetumatu As String = "", sensengetumatu As String = ""
    ''' <summary>
    ''' Shift-JIS drug master read by yaka_ck: column 2 is the code, and column 33 is a yyyymmdd
    ''' limit date or "0".
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"
    ''' <summary>
    ''' Shift-JIS equipment master read by yaka_ck for codes starting with 7: column 2 is the code
    ''' and column 11 the price.
    ''' </summary>
    Public dir_zai_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\特定器材マスター.csv"

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' CreateParams is read when the window handle is created, so the extra class style has
            ' to be added here to take effect on this form's window.
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or &H200 ' 閉じるボタンの無効化
            Return cp
        End Get
    End Property

    Private Sub Form8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The steps depend on their order: the deductions and receipts need the period start in column
    ''' 4 and both date bounds, the price check runs on the amounts just saved, and hot_ck comes
    ''' last.
    ''' </summary>
    Public Sub getuji_kousin() '月次更新

        '前月末日
        Dim sengetu1 As Date = DateAdd("m", -1, Now)
        ' DateSerial with month + 1 and day 1 gives the first of the following month, rolling a
        ' month value of 13 into the next year; one day less is that month's last day. hizuke_h
        ' reads year, month and day at character positions 1-4, 6-7 and 9-10, so the Date must
        ' convert to a yyyy/MM/dd string.
        sengetumatu = hizuke_h(DateAdd("D", -1, DateSerial(Year(sengetu1), Month(sengetu1) + 1, 1)))
        Dim sensengetu1 As Date = DateAdd("m", -2, Now)
        sensengetumatu = hizuke_h(DateAdd("D", -1, DateSerial(Year(sensengetu1), Month(sensengetu1) + 1, 1)))
        ' 12300 is four passes of 3000 (the two loops over zaiko here, yaka_ck and the limit pass)
        ' plus 300 for hot_ck.
        ProgressBar1.Maximum = 12300
        Dim oleDbConnectionstock As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
"Data Source=" & Form6.stock_mdb)
        Dim cmdstock As System.Data.OleDb.OleDbCommand = oleDbConnectionstock.CreateCommand()
        Dim adapterstock As New System.Data.OleDb.OleDbDataAdapter(cmdstock)
        Dim dtstock As New DataTable

        ' DataGridView1 holds zaiko. Column 0 is the code, 1 is the text shown in Label1, 2 the
        ' amount, 4 the start of the counting period, 5 the price, 7 the limit date and 8 the
        ' value compared with 50.
        cmdstock.CommandText = "SELECT * FROM zaiko"
        adapterstock.Fill(dtstock)
        DataGridView1.DataSource = dtstock
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dtstock.Dispose()
        adapterstock.Dispose()
        cmdstock.Dispose()
        oleDbConnectionstock.Dispose()
        '入庫
        Dim oleDbConnectionstock_in As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
"Data Source=" & Form6.stock_mdb)    'mdbファイル参照
        Dim cmdstock_in As System.Data.OleDb.OleDbCommand = oleDbConnectionstock_in.CreateCommand()
        Dim adapterstock_in As New System.Data.OleDb.OleDbDataAdapter(cmdstock_in)
        Dim dtstock_in As New DataTable

        ' DataGridView3 holds go_out: column 0 is the code, 2 the quantity and 3 a date bounded
        ' like in_day in the DELETE below.
        cmdstock_in.CommandText = "SELECT * FROM go_out"
        adapterstock_in.Fill(dtstock_in)
        DataGridView3.DataSource = dtstock_in
        DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dtstock_in.Dispose()
        adapterstock_in.Dispose()
        cmdstock_in.Dispose()
        oleDbConnectionstock_in.Dispose()

        If DataGridView1.RowCount > 0 Then
            ' Fix keeps rows × bar_count at or below 3000; for example, 7 rows give 428 per row,
            ' 2996 in total.
            bar_count = Fix(3000 / DataGridView1.RowCount)
        End If
        ProgressBar1.Value = 0
        Application.DoEvents()
        For atk As Integer = 0 To DataGridView1.RowCount - 1
            ProgressBar1.Value = ProgressBar1.Value + bar_count
            Label1.Text = "RPP出庫計算: " & DataGridView1.Item(1, atk).Value
            Application.DoEvents()
            ' Rows with no start date in column 4 get no deduction.
            If DataGridView1(4, atk).Value <> "" Then
                Dim oleDbConnectionstock2 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
 "Data Source=" & Form6.dir_mdb)
                Dim cmdstock2 As System.Data.OleDb.OleDbCommand = oleDbConnectionstock2.CreateCommand()
                Dim adapterstock2 As New System.Data.OleDb.OleDbDataAdapter(cmdstock2)
                Dim dtstock2 As New DataTable

                ' Lists each dispensing record for this code, joining history, hospital, info and
                ' phy tables. Only the first 9 characters of knpplus are compared with the stock
                ' code.
                cmdstock2.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 " & _
        "FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode " & _
        "WHERE RPPSTMHIST.stmday >=? and RPPSTMHIST.stmday <=? and Left(RPPSTMPHY.knpplus, 9) =? ORDER BY RPPSTMHIST.stmday"
                ' Jet binds ? placeholders by position, not by name, so the AddWithValue order
                ' must follow the SQL: period start, then sensengetumatu, then code.
                cmdstock2.Parameters.AddWithValue("?", Convert.ToString(DataGridView1(4, atk).Value))
                cmdstock2.Parameters.AddWithValue("?", sensengetumatu)
                cmdstock2.Parameters.AddWithValue("?", Convert.ToString(DataGridView1(0, atk).Value))
                adapterstock2.Fill(dtstock2)
                DataGridView2.DataSource = dtstock2
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                dtstock2.Dispose()
                adapterstock2.Dispose()
                cmdstock2.Dispose()
                oleDbConnectionstock2.Dispose()
                Dim suuryou As Decimal = 0
                For cou1 As Integer = 0 To DataGridView2.RowCount - 1
                    ' Each record uses heft × days (result columns 3 and 5), rounded to 2 decimals
                    ' before summing; for example, 1.5 × 14 adds 21.
                    suuryou = suuryou + Math.Round(Val(DataGridView2(3, cou1).Value) * Val(DataGridView2(5, cou1).Value), 2)
                Next
                ' The reduced amount stays in the grid cell, and the second loop uses it as the
                ' base when adding receipts.
                DataGridView1(2, atk).Value = DataGridView1(2, atk).Value - suuryou
            End If
        Next

        ' Receipts are added before the DELETE below removes them from go_out, so the rows deleted
        ' are already included in the saved amount.
        For atk As Integer = 0 To DataGridView1.RowCount - 1
            For cou1 As Integer = 0 To DataGridView3.RowCount - 1
                ' Dates are era strings, so the range test is a text comparison. Its bounds match
                ' the DELETE below: code, start date, then sensengetumatu.
                If DataGridView1(0, atk).Value = DataGridView3(0, cou1).Value And DataGridView3(3, cou1).Value >= DataGridView1(4, atk).Value _
                                                     And DataGridView3(3, cou1).Value <= sensengetumatu Then
                    DataGridView1(2, atk).Value = Val(DataGridView1(2, atk).Value) + Val(DataGridView3(2, cou1).Value)
                End If
            Next

            '入庫フォルダ削除
            Dim oleDbConnectionstock_in_del As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
"Data Source=" & Form6.stock_mdb)    'mdbファイル参照
            Dim cmdstock_in_del As System.Data.OleDb.OleDbCommand = oleDbConnectionstock_in_del.CreateCommand()
            ' Deletes the go_out rows for the same code and date range that the loop above added,
            ' so a later run does not add them again.
            cmdstock_in_del.CommandText = "DELETE FROM go_out WHERE knpplus=?" & _
                " and in_day >=?" & " and in_day <= ?"
            cmdstock_in_del.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, atk).Value))
            cmdstock_in_del.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(4, atk).Value))
            cmdstock_in_del.Parameters.AddWithValue("?", sensengetumatu)
            oleDbConnectionstock_in_del.Open()
            cmdstock_in_del.ExecuteNonQuery()
            oleDbConnectionstock_in_del.Close()
            cmdstock_in_del.Dispose()


            '在庫更新
            Dim oleDbConnectionstock_doko As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
"Data Source=" & Form6.stock_mdb)
            Dim cmdstock_doko As System.Data.OleDb.OleDbCommand = oleDbConnectionstock_doko.CreateCommand()
            cmdstock_doko.CommandText = "UPDATE zaiko SET amount=?, z_day=? WHERE knpplus=?"
            ' The amount is saved rounded to 2 decimals as text.
            cmdstock_doko.Parameters.AddWithValue("?", CStr(Math.Round((Val(DataGridView1(2, atk).Value)), 2)))
            cmdstock_doko.Parameters.AddWithValue("?", Form6.sentukihajime & "")
            cmdstock_doko.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, atk).Value))
            oleDbConnectionstock_doko.Open()
            cmdstock_doko.ExecuteNonQuery()
            oleDbConnectionstock_doko.Close()
            cmdstock_doko.Dispose()
            ProgressBar1.Value = ProgressBar1.Value + bar_count
            Label1.Text = "入出庫計算: " & DataGridView1(1, atk).Value
            Application.DoEvents()
        Next
        ' count is never changed inside this class, so this wait loop keeps calling DoEvents until
        ' something outside sets it to 1 or 2.
        Me.Enabled = False
        Form38.Show()
        Do
            Application.DoEvents() 'アプリケーションがメッセージを処理できるよう制御を返す
            If count = 1 Then Exit Do '処理が終了したことを示す数値なら、ループを抜ける
            ' A value of 2 skips the price, limit and yakhot steps and goes straight to filling
            ' the bar.
            If count = 2 Then GoTo owari
        Loop

        Call yaka_ck()

        '薬価期限切れ
        Dim today_h As String = hizuke_h(Now)
        If DataGridView1.RowCount > 0 Then
            ' There is no Fix here: assigning to an Integer rounds, so 7 rows give 429 per row.
            bar_count1 = 3000 / DataGridView1.RowCount
        End If
        For rp As Integer = 0 To DataGridView1.RowCount - 1
            ' Era strings compare as text: within an era a past date sorts lower, and "H" sorts
            ' before "R". An empty limit means none and is left alone. Only the database is
            ' changed here; the grid keeps its price.
            If DataGridView1(7, rp).Value.ToString < today_h And DataGridView1(7, rp).Value.ToString <> "" Then
                '在庫更新
                Dim oleDbConnection_yaka_keika As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
"Data Source=" & Form6.stock_mdb)
                Dim cmd_yaka_keika As System.Data.OleDb.OleDbCommand = oleDbConnection_yaka_keika.CreateCommand()
                ' The doubled quotes put the literals "0" and an empty string into the SQL.
                cmd_yaka_keika.CommandText = "UPDATE zaiko SET yakcost=""0"",s_cost="""" WHERE knpplus=?"
                cmd_yaka_keika.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, rp).Value))
                oleDbConnection_yaka_keika.Open()
                cmd_yaka_keika.ExecuteNonQuery()
                oleDbConnection_yaka_keika.Close()
                cmd_yaka_keika.Dispose()

            End If
            ProgressBar1.Value = ProgressBar1.Value + bar_count1
            Label1.Text = "経過措置check: " & DataGridView1(1, rp).Value
            Application.DoEvents()
        Next
        Call hot_ck()
owari:
        ' Both the normal path and the count = 2 jump reach this label, so the bar ends full in
        ' either case.
        ProgressBar1.Value = ProgressBar1.Maximum
        Application.DoEvents()

End Sub
''' <summary>
''' Turns an Hyy/MM/dd era string back into a Western date. H years add 1988, any other prefix adds
''' 2018, and Mid keeps /MM and /dd with their slashes. Str puts a leading space before a positive
''' number, so the result starts with a space.
''' </summary>
Private Function hizuke(ByVal s As String) As String
        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
    End Function
    ''' <summary>
    ''' Converts yyyy/MM/dd text to era form. From year 2019 month 5 onward the result uses R with
    ''' the year minus 2018, padded: 2019 gives R01 and 2021 R03. Earlier dates get H with the year
    ''' minus 1988 and no padding, so 2018 gives H30.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim s1 As String
        If (Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5) Or Val(Strings.Left(s, 4)) >= 2020 Then
            s1 = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & s1 & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            s1 = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & s1 & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
    End Function
    ''' <summary>
    ''' Syncs price (column 5) and limit date (column 7) of each zaiko row with the master CSVs,
    ''' scanning a whole file per row. Codes starting with 7 use the equipment master, codes
    ''' starting with 9 are skipped, and all others use the drug master.
    ''' </summary>
    Public Sub yaka_ck()
        Dim MySR As System.IO.StreamReader
        If DataGridView1.RowCount > 0 Then
            bar_count2 = Fix(3000 / DataGridView1.RowCount)
        End If
        Dim zai_no As String
        For cou As Integer = 0 To DataGridView1.RowCount - 1
            If Strings.Left(DataGridView1(0, cou).Value, 1) = "7" Then
                Dim MySR_zai As New System.IO.StreamReader(dir_zai_csv, _
                System.Text.Encoding.GetEncoding("Shift-JIS"))

                Dim stLine_zai As String = Nothing
                Dim stSplit_zai As String()
                stLine_zai = MySR_zai.ReadLine
                Dim sozai As String = ""
                Do While Not IsNothing(stLine_zai)
                    stSplit_zai = stLine_zai.Split(",")
                    ' Only the code (column 2) and price (column 11) are used, with double quotes
                    ' removed.
                    zai_no = stSplit_zai(2)
                    zai_no = zai_no.Replace("""", "")  'shift JIS keninntai
                    sozai = stSplit_zai(11)
                    sozai = sozai.Replace("""", "")  'shift JIS keninntai
                    If DataGridView1(0, cou).Value = zai_no Then
                        ' A changed price is written to the grid and the database and clears
                        ' s_cost; an equal price only ends the scan.
                        If DataGridView1(5, cou).Value <> sozai Then '薬価
                            DataGridView1(5, cou).Value = sozai
                            'DBの薬価、単価更新
                            Dim oleDbConnectionzai As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & Form6.stock_mdb)
                            Dim cmdzai As System.Data.OleDb.OleDbCommand = oleDbConnectionzai.CreateCommand()
                            cmdzai.CommandText = "UPDATE zaiko SET yakcost=?, s_cost="""" WHERE knpplus=?"
                            cmdzai.Parameters.AddWithValue("?", sozai)
                            cmdzai.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, cou).Value))
                            oleDbConnectionzai.Open()
                            cmdzai.ExecuteNonQuery()
                            oleDbConnectionzai.Close()

                        End If
                        ' The first matching line ends the search, so later lines with the same
                        ' code are ignored.
                        MySR_zai.Close()
                        GoTo n
                    End If
                    stLine_zai = MySR_zai.ReadLine
                Loop
                MySR_zai.Close()
                ' An equipment code missing from its master jumps past n, so unlike a drug it is
                ' not zeroed.
                GoTo p

            ElseIf Strings.Left(DataGridView1(0, cou).Value, 1) = "9" Then
                GoTo n
            End If
            ' The drug master is reopened and read from the top for every row.
            MySR = New System.IO.StreamReader(dir_csv, _
                System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim st As String() 'stLine分割

            Dim stLine_yaku As String = Nothing

            Dim suchi As String = ""
            Dim sentei_yakka_jan As String = ""

            stLine_yaku = MySR.ReadLine
            Do While Not IsNothing(stLine_yaku)
                st = stLine_yaku.Split(",")
                zai_no = st(2)
                zai_no = zai_no.Replace("""", "")  'shift JIS keninntai

                ' Column 33 becomes the same era form as column 7, so the two can be compared; "0"
                ' becomes empty.
                suchi = st(33)
                suchi = suchi.Replace("""", "")
                If suchi = "0" Then
                    suchi = ""
                Else
                    suchi = hizuke_h_h(suchi)
                End If
                ' Form6.sentei_yaka is called for every master line, before the code is compared.
                ' Its result, without quotes, is the price compared with column 5 and stored in
                ' yakcost.
                sentei_yakka_jan = Form6.sentei_yaka(zai_no)

                sentei_yakka_jan = sentei_yakka_jan.Replace("""", "")  'shift JIS keninntai

                If DataGridView1(0, cou).Value = zai_no Then
                    ' Each branch writes both price and limit, but s_cost is cleared only when the
                    ' price changed. If both values already match, nothing is written.
                    If DataGridView1(5, cou).Value.ToString <> sentei_yakka_jan And DataGridView1(7, cou).Value.ToString <> suchi Then
                        DataGridView1(5, cou).Value = sentei_yakka_jan
                        DataGridView1(7, cou).Value = suchi
                        'DBの薬価、単価更新
                        Dim oleDbConnection_s As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & Form6.stock_mdb)
                        Dim cmd_s As System.Data.OleDb.OleDbCommand = oleDbConnection_s.CreateCommand()
                        cmd_s.CommandText = "UPDATE zaiko SET yakcost=?, s_cost="""", limit=? WHERE knpplus=?"
                        cmd_s.Parameters.AddWithValue("?", sentei_yakka_jan)
                        cmd_s.Parameters.AddWithValue("?", suchi)
                        cmd_s.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, cou).Value))
                        oleDbConnection_s.Open()
                        cmd_s.ExecuteNonQuery()
                        oleDbConnection_s.Close()

                    ElseIf DataGridView1(5, cou).Value.ToString = sentei_yakka_jan And DataGridView1(7, cou).Value.ToString <> suchi Then
                        DataGridView1(5, cou).Value = sentei_yakka_jan
                        DataGridView1(7, cou).Value = suchi

                        Dim oleDbConnection_s_sen As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & Form6.stock_mdb)
                        Dim cmd_s_sen As System.Data.OleDb.OleDbCommand = oleDbConnection_s_sen.CreateCommand()
                        cmd_s_sen.CommandText = "UPDATE zaiko SET yakcost=?, limit=? WHERE knpplus=?"
                        cmd_s_sen.Parameters.AddWithValue("?", sentei_yakka_jan)
                        cmd_s_sen.Parameters.AddWithValue("?", suchi)
                        cmd_s_sen.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, cou).Value))
                        oleDbConnection_s_sen.Open()
                        cmd_s_sen.ExecuteNonQuery()
                        oleDbConnection_s_sen.Close()

                    ElseIf DataGridView1(5, cou).Value.ToString <> sentei_yakka_jan And DataGridView1(7, cou).Value.ToString = suchi Then
                        DataGridView1(5, cou).Value = sentei_yakka_jan
                        DataGridView1(7, cou).Value = suchi

                        Dim oleDbConnection_s_sen As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & Form6.stock_mdb)
                        Dim cmd_s_sen As System.Data.OleDb.OleDbCommand = oleDbConnection_s_sen.CreateCommand()
                        cmd_s_sen.CommandText = "UPDATE zaiko SET yakcost=?, s_cost="""", limit=? WHERE knpplus=?"
                        cmd_s_sen.Parameters.AddWithValue("?", sentei_yakka_jan)
                        cmd_s_sen.Parameters.AddWithValue("?", suchi)
                        cmd_s_sen.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, cou).Value))
                        oleDbConnection_s_sen.Open()
                        cmd_s_sen.ExecuteNonQuery()
                        oleDbConnection_s_sen.Close()

                    End If
                    ' As with equipment, the first matching master line decides.
                    MySR.Close()
                    GoTo n
                End If
                stLine_yaku = MySR.ReadLine
            Loop

            ' Reached only when the code is not in the drug master: a drug (zaikei, the 剤形, below 50)
            ' gets its price zeroed, s_cost cleared and zaikei set to "99"; 薬価収載外 items (分類
            ' 50-98) are left alone. Since the price is then "0", a later run does not repeat this.
            If DataGridView1(5, cou).Value <> "0" And Val(DataGridView1(8, cou).Value) < 50 Then

                DataGridView1(5, cou).Value = "0"
                Dim oleDbConnection_0 As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                             "Data Source=" & Form6.stock_mdb)
                Dim cmd_0 As System.Data.OleDb.OleDbCommand = oleDbConnection_0.CreateCommand()
                cmd_0.CommandText = "UPDATE zaiko SET yakcost=""0"", s_cost="""", zaikei=""99"" WHERE knpplus=?"
                cmd_0.Parameters.AddWithValue("?", Convert.ToString(DataGridView1.Item(0, cou).Value))
                oleDbConnection_0.Open()
                cmd_0.ExecuteNonQuery()
                oleDbConnection_0.Close()
            End If
' MySR is declared outside the loop, so it may still refer to a reader closed on an earlier row.
' The null check only matters before any drug master has been opened.
n:          If MySR IsNot Nothing Then MySR.Close()
p:
            ' Every path reaches p, so each row moves the bar forward once.
            ProgressBar1.Value = ProgressBar1.Value + bar_count2
            Label1.Text = "薬価check: " & DataGridView1(1, cou).Value
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Converts a yyyymmdd string. Values of 20190501 and later get R with the year minus 2018,
    ''' padded to two digits; earlier ones get H with the year minus 1988. The month is characters
    ''' 5-6 and the day the last two, so 20190501 gives R01/05/01.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim s1 As String
        If s = "0" Then
            hizuke_h_h = ""
        Else
            If Val(s) >= 20190501 Then
                s1 = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & s1 & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            Else
                s1 = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & s1 & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            End If
        End If
    End Function
    ''' <summary>
    ''' Deletes from yakhot every row whose jan_code appears in column 5 of the file at
    ''' Form6.dir_yakhot, and keeps DataGridView4 in step so grid indexes match the remaining rows.
    ''' </summary>
    Private Sub hot_ck()
        Dim oleDbConnection_h As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                         "Data Source=" & Form6.stock_mdb)
        Dim cmd_h As System.Data.OleDb.OleDbCommand = oleDbConnection_h.CreateCommand()
        Dim adapter_h As New System.Data.OleDb.OleDbDataAdapter(cmd_h)
        Dim dt_h As New DataTable
        cmd_h.CommandText = "SELECT * FROM yakhot"
        adapter_h.Fill(dt_h)
        DataGridView4.DataSource = dt_h
        DataGridView4.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt_h.Dispose()
        adapter_h.Dispose()
        cmd_h.Dispose()
        oleDbConnection_h.Dispose()
        If DataGridView4.RowCount > 0 Then
            ' These 300 units complete the 12300 maximum.
            bar_count3 = Fix(300 / DataGridView4.RowCount)
        End If
        ' Before the first JAN update there is no MEDIS file: yakhot is left as it is.
        If DataGridView4.RowCount > 0 AndAlso IO.File.Exists(Form6.dir_yakhot) Then
            Dim oleDbConnectionstock_hot As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
 "Data Source=" & Form6.stock_mdb)
            Dim cmdstock_hot As System.Data.OleDb.OleDbCommand = oleDbConnectionstock_hot.CreateCommand()
            ' This is the same table the grid is bound to, so deleting from its DefaultView also
            ' removes the grid row.
            Dim dtstockhot As DataTable = DataGridView4.DataSource
            Dim MySR_HOT As System.IO.StreamReader
            Dim stline_hot As String
            Dim mojiretu_hot As String

            Dim cou As Integer = 0
            Dim cou_max As Integer = DataGridView4.RowCount
            Do While cou < cou_max
                ' The file is reopened for each yakhot row and read until the first match.
                MySR_HOT = New System.IO.StreamReader(Form6.dir_yakhot, _
                                         System.Text.Encoding.GetEncoding("Shift-JIS"))
                stline_hot = MySR_HOT.ReadLine
                Do While Not IsNothing(stline_hot)
                    mojiretu_hot = stline_hot.Split(",")(5)
                    mojiretu_hot = mojiretu_hot.Replace("""", "")
                    If DataGridView4(0, cou).Value = mojiretu_hot Then

                        Dim strComm As String = ""
                        strComm = "DELETE FROM yakhot WHERE jan_code = ?"
                        cmdstock_hot.CommandText = strComm
                        ' The command is reused for every delete, so the previous value is cleared
                        ' first; otherwise extra ? values would pile up.
                        cmdstock_hot.Parameters.Clear()
                        cmdstock_hot.Parameters.AddWithValue("?", Convert.ToString(DataGridView4(0, cou).Value))
                        oleDbConnectionstock_hot.Open()
                        cmdstock_hot.ExecuteNonQuery()
                        oleDbConnectionstock_hot.Close()
                        dtstockhot.DefaultView.Delete(cou) '削除
                        ' After the delete the next row shifts into index cou, so cou is not
                        ' advanced and the bound shrinks by one; jumping to o also skips the
                        ' progress step for that row.
                        cou_max = cou_max - 1
                        MySR_HOT.Close()
                        GoTo o
                    End If
                    stline_hot = MySR_HOT.ReadLine
                Loop

                MySR_HOT.Close()
                ' Only rows that are kept move the bar and the index forward.
                ProgressBar1.Value = ProgressBar1.Value + bar_count3
                Label1.Text = "JANｺｰﾄﾞcheck: " & DataGridView4(0, cou).Value
                Application.DoEvents()
                cou = cou + 1
o:
            Loop
            dtstockhot.Dispose()
            cmdstock_hot.Dispose()
            oleDbConnectionstock_hot.Dispose()
        End If
    End Sub
End Class
