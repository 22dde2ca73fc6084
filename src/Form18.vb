' Runs a stock-count screen over DataGridView1. Form18_Load loads the zaiko items and moves each
' theoretical stock (column 2) forward to today: it subtracts dispensing records from the dir_mdb
' database and adds go_out receipts. While kousin.tana_day is "1", it then overlays the counts
' saved in tana. Counted stock (column 14) and count date (column 15) come from Button5 or the CSV
' import of Button6, and Form19 can be opened for the selected row. Button3 saves the counts to
' tana; Button4 checks every row, saves, resets tana_day and lets tana_sa add each
' counted-minus-theoretical difference to zaiko.amount.
Imports System.Data.OleDb

Public Class Form18
    ''' <summary>
    ''' Set to 1 by db_amount_ck when a counted-stock cell is not a number. Button4 clears it before
    ''' the check and stops when it comes back as 1.
    ''' </summary>
    Public amount_ck As Integer = 0
    ''' <summary>
    ''' Progress-bar steps. Each is a fixed budget divided by a row count and truncated, so 3000
    ''' over 7 rows gives 428 per row. For that reason each job sets its bar to the maximum
    ''' explicitly when it ends.
    ''' </summary>
    Public bar_count As Single = 0
    Public bar_count1 As Single = 0
    Public bar_count2 As Single = 0
    Public bar_count3 As Single = 0
    Public bar_count4 As Single = 0
    Public bar_count5 As Single = 0
    ''' <summary>
    ''' Read from the RPP_stock section of stock.ini in Form18_Load; when it is empty, csv_filename
    ''' falls back to the desktop.
    ''' </summary>
    Public csv_folder As String = ""
    Public csv_filename As String
    Public documentPath As String
    Public genzai_gyo As Integer = 0
    ''' <summary>
    ''' Row where the next Button7 search starts. It is reset to 0 when the search text changes or
    ''' the search reaches the end of the grid.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    ''' <summary>
    ''' Search text of the previous Button7 press, compared to detect that a new search has begun.
    ''' </summary>
    Public kensaku_moji As String = ""
    ''' <summary>
    ''' Set to 1 by Button4 when some row still has a blank count date in column 15.
    ''' </summary>
    Public kansei_ck As Integer = 0
    ''' <summary>
    ''' Set to 1 by Button3 when at least one row has a count date, which is the only case in which
    ''' the temporary save goes ahead.
    ''' </summary>
    Public tem_kansei_ck As Integer = 0
    ''' <summary>
    ''' Path of the CSV file chosen in Button6's open dialog.
    ''' </summary>
    Public csv_zaiko_faile As String = ""
    ''' <summary>
    ''' Button6 uses these three indexes to pick the code, name and stock fields out of each
    ''' comma-split line of the imported CSV; this class reads them but never assigns them.
    ''' </summary>
    Public kikin_retu As Integer '基金コードの列番号
    Public yakname_retu As Integer '薬品名の列番号
    Public zaiko_retu As Integer '在庫数の列番号
    ''' <summary>
    ''' Polled by Button6 while Form31 is shown: 1 lets the import continue and 2 abandons it.
    ''' Button6 resets it to 0 on both paths, so the next import waits again.
    ''' </summary>
    Public count As Integer = 0
    ''' <summary>
    ''' Next free row index in DataGridView4 while Button6 appends imported lines; it is cleared
    ''' together with the grid at the start of each import.
    ''' </summary>
    Public db4_count As Integer = 0
    ''' <summary>
    ''' Shift-JIS master CSV scanned by zaikei and csv_ck, both of which match its field 2 against
    ''' an item code.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"

    ''' <summary>
    ''' ANSI variants of the Win32 profile functions, declared with String parameters so VB marshals
    ''' them as ANSI text.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" ( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" ( _
    ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefValue As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer

    Public Function IniFileRead( _
    ByVal SecName As String, _
    ByVal KeyName As String, _
    ByVal DefValue As String, _
    ByVal Filename As String) As String

        ' The API writes into a 255-space buffer, and the value is then cut at the first null
        ' character, so longer values come back truncated. A missing key yields DefValue.
        Dim RetValue As String
        '領域確保
        RetValue = Space(255)

        'Iniファイルから情報取得
        GetPrivateProfileString(SecName, KeyName, _
                      DefValue, RetValue, Len(RetValue), Filename)

        'Null以降を省略
        Return Strings.Left(RetValue, InStr(RetValue, vbNullChar) - 1)

    End Function

    Public Sub IniFileWrite( _
      ByVal SecName As String, _
      ByVal KeyName As String, _
      ByVal Param As String, _
      ByVal Filename As String)

        'Iniファイルへの書込み
        WritePrivateProfileString(SecName, KeyName, _
                      Param, Filename)

    End Sub

    Private Sub Form18_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' With On Error Resume Next, any failing statement below, such as a database error or a
        ' null cell, is skipped and loading carries on with whatever the grids hold.
        On Error Resume Next
        ' hizuke_h receives Now as text and cuts it by character position, so it relies on the
        ' date converting to a yyyy/MM/dd string; 2019/10/30 becomes R01/10/30.
        Label2.Text = "在庫日：" & hizuke_h(Now) & "終日"

        ' Form23 serves as the progress window; DoEvents lets it paint before the long queries
        ' start.
        Form23.Show()
        Form23.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim cn_b As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmdSQL_class As OleDbCommand = cn_b.CreateCommand()
        Dim AD_b As New OleDbDataAdapter(cmdSQL_class)
        Dim DT_b As New DataTable
        ' b_class fills DataGridView5, which no_bunrui_name searches (column 0 = code, column 1 =
        ' label) when a dosage-form code has no fixed label.
        cmdSQL_class.CommandText = "SELECT * FROM b_class"
        AD_b.Fill(DT_b)
        DataGridView5.DataSource = DT_b
        DataGridView5.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DT_b.Dispose() : AD_b.Dispose() : cmdSQL_class.Dispose() : cn_b.Dispose()

        Dim cn_d As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_d As OleDbCommand = cn_d.CreateCommand()
        Dim Result_d As String
        ' tana_day is "1" after Button3 saves counts and "0" after Button4 confirms them. "1" adds
        ' a third 3000-step pass that reloads the saved counts, hence the 9000 maximum instead of
        ' 6000.
        cm_d.CommandText = "SELECT tana_day FROM kousin WHERE number = '1'"
        cn_d.Open()
        Result_d = cm_d.ExecuteScalar   '処理実行
        cn_d.Close()

        If Result_d = "1" Then
            Form23.ProgressBar1.Maximum = 9000
        Else
            Form23.ProgressBar1.Maximum = 6000
        End If
        Form23.ProgressBar1.Value = 0
        documentPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.ini"
        ' csv_filename becomes stock(date).csv, placed in the folder named in stock.ini or on the
        ' desktop when that setting is empty.
        csv_folder = IniFileRead("RPP_stock", "csv_folder", "", documentPath)
        If csv_folder <> "" Then
            csv_filename = csv_folder & "\stock(" & Format(Now, "yyyy年MM月dd日") & ").csv"
        ElseIf csv_folder = "" Then
            csv_filename = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\stock(" & Format(Now, "yyyy年MM月dd日") & ").csv"
        End If

        Dim cn_1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmdSQL1 As OleDbCommand = cn_1.CreateCommand()
        Dim AD As New OleDbDataAdapter(cmdSQL1)
        Dim DT As New DataTable
        ' Rows are ordered by zaikei as an integer, then by name. Because the grid shows the
        ' table's default view unsorted, grid row indexes match view indexes, which Button8 relies
        ' on when it deletes.
        cmdSQL1.CommandText = "SELECT * FROM zaiko ORDER BY CInt(zaikei),yakname"
        AD.Fill(DT)
        ' "fukyou" becomes column 13 of the bound table. The unbound grid columns added below get
        ' indexes 14 and 15 only because this column is added first; it is added before binding,
        ' as Mono's grid adds no column for one added to the table later.
        DT.Columns.Add("fukyou")
        DataGridView1.DataSource = DT
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DT.Dispose() : AD.Dispose() : cmdSQL1.Dispose() : cn_1.Dispose()

        ' Bound columns are later used by index: 0 code, 1 name, 2 theoretical stock, 3 unit, 4
        ' (hidden) start date of the movement window, 5 price, 7 transitional date checked by
        ' color_ck, 8 (hidden) dosage-form code.
        DataGridView1.Columns(1).HeaderText = "薬品名" : DataGridView1.Columns(1).Width = 250
        DataGridView1.Columns(2).HeaderText = "理論在庫" : DataGridView1.Columns(2).Width = 80
        DataGridView1.Columns(3).HeaderText = "単位" : DataGridView1.Columns(3).Width = 60
        DataGridView1.Columns(7).HeaderText = "経過措置" : DataGridView1.Columns(7).Width = 80
        DataGridView1.Columns(5).HeaderText = "薬価" : DataGridView1.Columns(5).Width = 60
        DataGridView1.Columns(0).HeaderText = "基金コード" : DataGridView1.Columns(0).Width = 85
        DataGridView1.Columns(4).Visible = False : DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(8).Visible = False : DataGridView1.Columns(9).Visible = False
        DataGridView1.Columns(10).Visible = False : DataGridView1.Columns(11).Visible = False
        DataGridView1.Columns(12).Visible = False

        ' The Console.WriteLine calls only print the old display position. Setting DisplayIndex
        ' reorders columns on screen while every column index used in code stays the same.
        Console.WriteLine(DataGridView1.Columns(5).DisplayIndex)
        DataGridView1.Columns(5).DisplayIndex = "2"


        Dim cn_3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmdSQL3 As OleDbCommand = cn_3.CreateCommand()
        Dim AD3 As New OleDbDataAdapter(cmdSQL3)
        Dim DT3 As New DataTable
        cmdSQL3.CommandText = "SELECT * FROM go_out"
        AD3.Fill(DT3)
        DataGridView3.DataSource = DT3
        DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DT3.Dispose() : AD3.Dispose() : cmdSQL3.Dispose() : cn_3.Dispose()


        ' First pass: for each row with a start date in column 4, dispensed quantity is subtracted
        ' from column 2. Each fetched record contributes heft × days, rounded to two places, so
        ' 1.5 × 14 = 21 turns a stock of 100 into 79.
        bar_count = Fix(3000 / DataGridView1.RowCount)
        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(4, i).Value <> "" Then
                ' A new connection is made per row. The adapter opens and closes it itself during
                ' Fill, and DataGridView2 only holds the fetched records long enough to be summed.
                Dim cn_2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
                Dim cmdSQL2 As OleDbCommand = cn_2.CreateCommand()
                Dim AD2 As New OleDbDataAdapter(cmdSQL2)
                Dim DT2 As New DataTable
                ' OleDb binds the ? placeholders by position, so the AddWithValue order below
                ' (start date, today, code) must follow their order in the text.
                cmdSQL2.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >=?" & " and " & "RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?" & " ORDER BY RPPSTMHIST.stmday"
                cmdSQL2.Parameters.AddWithValue("?", DataGridView1.Item(4, i).Value & "")
                cmdSQL2.Parameters.AddWithValue("?", hizuke_h(Now))
                cmdSQL2.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                AD2.Fill(DT2)
                DataGridView2.DataSource = DT2
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                DT2.Dispose() : AD2.Dispose() : cmdSQL2.Dispose() : cn_2.Dispose()
                Dim syoukei As Decimal = 0
                For yyy = 0 To DataGridView2.RowCount - 1
                    syoukei += Math.Round((Val(DataGridView2.Item(3, yyy).Value) * Val(DataGridView2.Item(5, yyy).Value)), 2)
                Next
                DataGridView1.Item(2, i).Value = Math.Round((Val(DataGridView1.Item(2, i).Value) - syoukei), 2)
            End If
            Form23.Label1.Text = "出庫集計中: " & DataGridView1.Item(1, i).Value
            Form23.ProgressBar1.Value += bar_count
            Application.DoEvents()
        Next

        ' Second pass: adds every go_out row for the same code whose date (column 3) lies from the
        ' row's start date through today. Dates compare as text, which works because hizuke_h
        ' gives one shape and H sorts before R, so H31/04/30 < R01/05/01.
        bar_count1 = Fix(3000 / DataGridView1.RowCount)
        For i = 0 To DataGridView1.RowCount - 1
            For j = 0 To DataGridView3.RowCount - 1
                If DataGridView1.Item(0, i).Value = DataGridView3.Item(0, j).Value And DataGridView3.Item(3, j).Value >= DataGridView1.Item(4, i).Value And DataGridView3.Item(3, j).Value <= hizuke_h(Now) Then
                    ' Str puts a leading space before a positive number, which Trim removes; the
                    ' new sum is stored back as text.
                    DataGridView1.Item(2, i).Value = Trim(Str(Val(DataGridView1.Item(2, i).Value) + Val(DataGridView3.Item(2, j).Value)))
                End If
            Next
            Form23.Label1.Text = "入庫集計中: " & DataGridView1.Item(1, i).Value
            Form23.ProgressBar1.Value += bar_count1
            Application.DoEvents()
        Next

        ' However the truncated steps added up, the bar is pinned at the end of the first two
        ' passes.
        Form23.ProgressBar1.Value = 6000
        Application.DoEvents()

        ' Column 13 shows a label for the dosage-form code in column 8. Code 99 also tints the row
        ' pink, and codes outside the fixed list are looked up in b_class, falling back to 他.
        DataGridView1.Columns(13).HeaderText = "剤型" : DataGridView1.Columns(13).Width = 55
        For h = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(8, h).Value = "1" Then '内服
                DataGridView1.Item(13, h).Value = "内服"
            ElseIf DataGridView1.Item(8, h).Value = "3" Or DataGridView1.Item(8, h).Value = "6" Then '外用
                DataGridView1.Item(13, h).Value = "外用"
            ElseIf DataGridView1.Item(8, h).Value = "8" Then '歯科
                DataGridView1.Item(13, h).Value = "歯科"
            ElseIf DataGridView1.Item(8, h).Value = "4" Then '注射
                DataGridView1.Item(13, h).Value = "注射"
            ElseIf DataGridView1.Item(8, h).Value = "7" Then '材料
                DataGridView1.Item(13, h).Value = "材料"
            ElseIf DataGridView1.Item(8, h).Value = "9" Then '自費
                DataGridView1.Item(13, h).Value = "自費"
            ElseIf DataGridView1.Item(8, h).Value = "99" Then '削除
                DataGridView1.Item(13, h).Value = "削除"
                DataGridView1.Rows(h).DefaultCellStyle.BackColor = Color.LightPink
            Else
                If no_bunrui_name(Trim(DataGridView1.Item(8, h).Value)) <> "" Then
                    DataGridView1.Item(13, h).Value = no_bunrui_name(DataGridView1.Item(8, h).Value)
                Else
                    DataGridView1.Item(13, h).Value = "他"
                End If
            End If
        Next
        Console.WriteLine(DataGridView1.Columns(13).DisplayIndex)
        DataGridView1.Columns(13).DisplayIndex = "0"
        ' These unbound columns get indexes 14 (counted stock) and 15 (count date), and every
        ' later save, check and import addresses them by those numbers.
        DataGridView1.Columns.Add(1, "g_zaiko") : DataGridView1.Columns(14).HeaderText = "実在庫" : DataGridView1.Columns(14).Width = 80
        DataGridView1.Columns.Add(1, "kakutei_day") : DataGridView1.Columns(15).HeaderText = "確定日" : DataGridView1.Columns(15).Width = 80
        Console.WriteLine(DataGridView1.Columns(3).DisplayIndex)
        DataGridView1.Columns(3).DisplayIndex = "4"
        Console.WriteLine(DataGridView1.Columns(14).DisplayIndex)
        DataGridView1.Columns(14).DisplayIndex = "6"
        Console.WriteLine(DataGridView1.Columns(15).DisplayIndex)
        DataGridView1.Columns(15).DisplayIndex = "8"
        ' Columns 14 and 15 are read-only in the grid, so they change only through code, such as
        ' Button5, Button6 and the saved-count reload below.
        DataGridView1.Columns(0).ReadOnly = True : DataGridView1.Columns(1).ReadOnly = True : DataGridView1.Columns(2).ReadOnly = True
        DataGridView1.Columns(3).ReadOnly = True : DataGridView1.Columns(4).ReadOnly = True : DataGridView1.Columns(5).ReadOnly = True
        DataGridView1.Columns(6).ReadOnly = True : DataGridView1.Columns(7).ReadOnly = True : DataGridView1.Columns(8).ReadOnly = True
        DataGridView1.Columns(9).ReadOnly = True : DataGridView1.Columns(10).ReadOnly = True : DataGridView1.Columns(11).ReadOnly = True
        DataGridView1.Columns(14).ReadOnly = True : DataGridView1.Columns(15).ReadOnly = True
        ' No header sorts: a sort would empty or move the counts, which only the grid rows hold.
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next


        ' Third pass, run only when counts are saved: each row is overlaid from tana. The stored
        ' kakutei_day is one day after the shown date because Button3 and Button4 add a day, so a
        ' day is taken off here (R01/10/31 shows as R01/10/30). b_amount replaces column 2 and
        ' a_amount fills column 14.
        If Result_d = "1" Then
            bar_count2 = Fix(3000 / DataGridView1.RowCount)
            For i = 0 To DataGridView1.RowCount - 1
                Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_k As OleDbCommand = cn_k.CreateCommand()
                Dim Result_k As String
                cm_k.CommandText = "SELECT kakutei_day FROM tana WHERE knpplus = ?"
                cm_k.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                Result_k = ""
                cn_k.Open()
                Result_k = cm_k.ExecuteScalar   '処理実行
                If Result_k <> "" Then
                    DataGridView1.Item(15, i).Value = hizuke_h(DateAdd("d", -1, hizuke(Result_k)))

                    ' Changing CommandText keeps the code parameter already added, so one open
                    ' connection and one parameter serve all three lookups.
                    cm_k.CommandText = "SELECT b_amount FROM tana WHERE knpplus = ?"
                    Result_k = cm_k.ExecuteScalar   '処理実行
                    DataGridView1.Item(2, i).Value = Result_k

                    cm_k.CommandText = "SELECT a_amount FROM tana WHERE knpplus = ?"
                    Result_k = cm_k.ExecuteScalar   '処理実行
                    DataGridView1.Item(14, i).Value = Result_k
                End If
                cn_k.Close()

                Form23.Label1.Text = "保存ﾃﾞｰﾀ確認: " & DataGridView1.Item(1, i).Value
                Form23.ProgressBar1.Value += bar_count2
                Application.DoEvents()
            Next
        End If
        color_ck()
        Form23.ProgressBar1.Value = Form23.ProgressBar1.Maximum
        Application.DoEvents()
        ' Form23 is disposed only after every pass, so its bar and label stay usable throughout
        ' loading.
        Form23.Dispose()
        Form23.Cursor = Cursors.Default

        '<------csv作成------------------------------------------------>
        DataGridView4.Columns.Add(1, "knpplus") : DataGridView4.Columns(0).HeaderText = "knpplus"
        DataGridView4.Columns.Add(1, "yakname") : DataGridView4.Columns(1).HeaderText = "yakname"
        DataGridView4.Columns.Add(1, "amount") : DataGridView4.Columns(2).HeaderText = "amount"
        DataGridView4.Columns.Add(1, "yakunit") : DataGridView4.Columns(3).HeaderText = "yakunit"
        DataGridView4.Columns.Add(1, "yakcost") : DataGridView4.Columns(4).HeaderText = "yakcost"
        DataGridView4.Columns.Add(1, "limit") : DataGridView4.Columns(5).HeaderText = "limit"
        DataGridView4.Columns.Add(1, "zaikei") : DataGridView4.Columns(6).HeaderText = "zaikei"
        DataGridView4.Columns.Add(1, "kakutei") : DataGridView4.Columns(7).HeaderText = "kakutei"
        DataGridView4.Columns.Add(1, "fukyou") : DataGridView4.Columns(8).HeaderText = "fukyou"
        DataGridView4.Columns(0).HeaderText = "基金コード" : DataGridView4.Columns(0).Width = 85
        DataGridView4.Columns(1).HeaderText = "薬品名" : DataGridView4.Columns(1).Width = 250
        DataGridView4.Columns(2).HeaderText = "在庫数" : DataGridView4.Columns(2).Width = 160
        DataGridView4.Columns(3).HeaderText = "単位" : DataGridView4.Columns(3).Width = 60
        DataGridView4.Columns(4).HeaderText = "薬価" : DataGridView4.Columns(4).Width = 60
        DataGridView4.Columns(5).HeaderText = "経過措置" : DataGridView4.Columns(5).Width = 80
        DataGridView4.Columns(6).HeaderText = "剤型" : DataGridView4.Columns(6).Width = 55
        DataGridView4.Columns(7).HeaderText = "確定日" : DataGridView4.Columns(7).Width = 80
        DataGridView4.Columns(8).HeaderText = "剤型" : DataGridView4.Columns(8).Width = 55
        Console.WriteLine(DataGridView4.Columns(8).DisplayIndex)
        DataGridView4.Columns(8).DisplayIndex = "0"
        Console.WriteLine(DataGridView4.Columns(4).DisplayIndex)
        DataGridView4.Columns(4).DisplayIndex = "3"
        Console.WriteLine(DataGridView4.Columns(2).DisplayIndex)
        DataGridView4.Columns(2).DisplayIndex = "5"
        Console.WriteLine(DataGridView4.Columns(5).DisplayIndex)
        DataGridView4.Columns(5).DisplayIndex = "8"

        DataGridView4.Columns(6).Visible = False

        Dim DateValue As Date
        DateValue = Now()
        ' Both pickers allow dates back to the first day of the previous month. DateSerial rolls
        ' month 0 over to December, so in January 2020 the minimum is 2019/12/01.
        DateTimePicker1.MinDate = DateSerial(DateValue.Year, DateValue.Month - 1, 1)
        DateTimePicker2.MinDate = DateSerial(DateValue.Year, DateValue.Month - 1, 1)

        ' Clears the default selection so that Button2 and Button8 act only after the user picks a
        ' row.
        If DataGridView1.RowCount > 0 Then DataGridView1.Rows(0).Selected = False
        TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' Closing goes through Form18_FormClosing, which asks for confirmation first.
        Me.Close()
    End Sub

    Private Sub Form18_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim result As MsgBoxResult
        ' Answering No cancels the close; Yes re-enables Form6 before the form goes away.
        result = MsgBox("画面を閉じますか？", MsgBoxStyle.YesNo, "在庫一覧表")
        If result = MsgBoxResult.No Then
            e.Cancel = True
        Else
            Form6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Tints rows that have a transitional date in column 7: pink when it is before today, yellow
    ''' when it is today or later. On 2019/10/30, R01/09/30 &lt; R01/10/30 as text, so that row
    ''' turns pink.
    ''' </summary>
    Private Sub color_ck()
        For iii As Integer = 0 To DataGridView1.RowCount - 1
            If Convert.ToString(DataGridView1.Item(7, iii).Value) <> "" Then
                If DataGridView1.Item(7, iii).Value < hizuke_h(Now) Then
                    DataGridView1.Rows(iii).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView1.Item(7, iii).Value >= hizuke_h(Now) Then
                    DataGridView1.Rows(iii).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns hizuke_h text back into a date string by position. H29/10/30 gives " 2017/10/30" (2008
    ''' + 29 − 20), and any other prefix counts from 2018, so R01/10/30 gives " 2019/10/30". Str
    ''' leaves the leading space, and callers hand the result to DateAdd or CDate.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String 'H291030 
        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
    End Function

    ''' <summary>
    ''' Reads the year from characters 1–4, the month from 6–7 and the day from 9–10. And binds
    ''' tighter than Or, so R applies from May 2019 or any year from 2020: 2019/10/30 → R01/10/30,
    ''' 2021/03/01 → R03/03/01. Earlier dates get H and year − 1988: 2018/12/01 → H30/12/01.
    ''' </summary>
    Public Function hizuke_h(ByVal s As String) As String '20191030 H30/10/30 変換
        Dim year As String
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            year = ((Val(Strings.Left(s, 4)) - 2019) + 1).ToString("00")
            hizuke_h = "R" & year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            year = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString()
            hizuke_h = "H" & year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
    End Function

    ''' <summary>
    ''' Same conversion for eight-digit yyyyMMdd text, compared numerically against 20190501:
    ''' 20200401 → R02/04/01 and 20180331 → H30/03/31, while "0" gives an empty string.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String '20191030 H30/10/30 変換
        Dim year As String
        If s = "0" Then
            hizuke_h_h = ""
        Else
            If Val(s) >= 20190501 Then
                year = ((Val(Strings.Left(s, 4)) - 2019) + 1).ToString("00")
                hizuke_h_h = "R" & year & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            Else
                year = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString()
                hizuke_h_h = "H" & year & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            End If
        End If
    End Function


    Private Sub Button7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button7.Click
        ' Searches column 1 from kensaku_gyou onward, so repeated presses with the same text step
        ' through successive matches.
        If kensaku_moji <> TextBox1.Text Then kensaku_gyou = 0
        If TextBox1.Text <> "" Then
            kensaku_moji = TextBox1.Text
            Dim tk As String = ""
            ' Both dash spellings match: tk turns the half-width ｰ into -, tk2 does the reverse,
            ' and a name matches when it contains either one through Like wildcards.
            tk = Replace(TextBox1.Text, "ｰ", "-")
            Dim tk2 As String = ""
            tk2 = Replace(TextBox1.Text, "-", "ｰ")
            Do While kensaku_gyou < DataGridView1.RowCount
                If DataGridView1.Item(1, kensaku_gyou).Value Like "*" & tk & "*" Or DataGridView1.Item(1, kensaku_gyou).Value Like "*" & tk2 & "*" Then
                    DataGridView1.ClearSelection()
                    DataGridView1.Rows(kensaku_gyou).Selected = True
                    DataGridView1.FirstDisplayedScrollingRowIndex = kensaku_gyou
                    ' Moves past the hit so the next press continues from the following row.
                    kensaku_gyou += 1
                    Exit Do
                End If
                kensaku_gyou += 1
            Loop
            ' Reaching RowCount means no further match was found, so the next search starts again
            ' from the top.
            If kensaku_gyou = DataGridView1.RowCount Then
                MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou = 0
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter only moves focus to the search button; the search itself runs in Button7_Click.
        If e.KeyCode = Keys.Enter Then
            Button7.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Form19 receives the values at positions 1, 3, 14 and 15 of SelectedCells, and this form is
    ''' disabled. A blank position 15 makes Form19's picker take DateTimePicker1's value; otherwise
    ''' hizuke turns the text back into a date.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.DoubleClick
        Form19.Show()
        Form19.Label1.Text = DataGridView1.SelectedCells(1).Value
        Form19.Label3.Text = DataGridView1.SelectedCells(3).Value
        Form19.Label4.Text = DataGridView1.SelectedCells(3).Value
        If DataGridView1.SelectedCells(15).Value = "" Then
            Form19.DateTimePicker1.Value = DateTimePicker1.Value
        Else
            Form19.DateTimePicker1.Value = hizuke(DataGridView1.SelectedCells(15).Value)
        End If
        Form19.TextBox1.Text = DataGridView1.SelectedCells(14).Value
        Me.Enabled = False
    End Sub

    Private Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = sender
            Dim tb As DataGridViewTextBoxEditingControl = e.Control

            ' The editing control is reused between cells, so the handler is removed first and
            ' re-added only for column 10. This keeps it from being attached twice or staying on
            ' other columns.
            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            If dgv.CurrentCell.OwningColumn.Index = 10 Then ' 10は入力を制限するコラム
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If
        End If

    End Sub
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Only digits, backspace and the period get through; any other key beeps and is swallowed.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) _
           And e.KeyChar <> Microsoft.VisualBasic.vbBack _
           And e.KeyChar <> "."c Then

            ' 0～9と、バックスペースと.以外の時は
            '   イベントをキャンセルする
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Temporary save: writes every row's theoretical stock to tana, plus counted stock and count
    ''' date where a count date exists. It then sets kousin.tana_day to "1" so the next Form18_Load
    ''' reloads them. On Error Resume Next skips any failing statement.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        On Error Resume Next
        tem_kansei_ck = 0
        ' The save needs at least one row with a count date.
        For jj = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(15, jj).Value <> "" Then
                tem_kansei_ck = 1
                Exit For
            End If
        Next
        If tem_kansei_ck = 0 Then
            MsgBox("在庫入力されていません", MsgBoxStyle.OkOnly, "一時保存")
            Exit Sub
        End If
        Dim result As MsgBoxResult
        result = MsgBox("保存してよろしいですか", MsgBoxStyle.YesNo, "一時保存")
        If result = MsgBoxResult.No Then
            Exit Sub
        End If

        Form24.Show()
        Me.Enabled = False
        Form24.Text = "一時保存中"
        Form24.Label1.Text = "一時保存中"
        Form24.Cursor = Cursors.WaitCursor
        Form24.ProgressBar1.Maximum = 4000
        ' 4000 steps split across the rows and truncated; the bar is set to its maximum after the
        ' loop.
        bar_count3 = Fix(4000 / DataGridView1.RowCount)
        Form24.ProgressBar1.Value = 0
        Application.DoEvents()

        For i = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(15, i).Value <> "" Then
                Dim cn_1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_1 As OleDbCommand = cn_1.CreateCommand()
                ' The UPDATE touches only an existing tana row for the code, so an item without
                ' one is not written. The stored date is the shown date plus one day: R01/10/30 →
                ' " 2019/10/30" → 2019/10/31 → R01/10/31, which Form18_Load reverses.
                cm_1.CommandText = "UPDATE tana SET b_amount=?,a_amount=?,kakutei_day=? WHERE knpplus =?"
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(2, i).Value & "")
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(14, i).Value & "")
                cm_1.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(DataGridView1.Item(15, i).Value))))
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                cn_1.Open()
                cm_1.ExecuteNonQuery()   '更新処理実行
                cn_1.Close()
            Else
                Dim cn_1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_1 As OleDbCommand = cn_1.CreateCommand()
                ' Rows without a count date keep their theoretical stock but have a_amount and
                ' kakutei_day blanked; the doubled quotes put an empty string literal into the SQL
                ' text.
                cm_1.CommandText = "UPDATE tana SET b_amount=?,a_amount=" & """" & "" & """" & ",kakutei_day=" & """" & "" & """" & " WHERE knpplus =?"
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(2, i).Value & "")
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                cn_1.Open()
                cm_1.ExecuteNonQuery()   '更新処理実行
                cn_1.Close()
            End If
            Form24.ProgressBar1.Value += bar_count3
            Application.DoEvents()
        Next
        Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_k As OleDbCommand = cn_k.CreateCommand()
        ' Marks the saved counts as pending for Form18_Load's third pass.
        cm_k.CommandText = "UPDATE kousin SET tana_day=" & """" & "1" & """" & " WHERE number =""1"""  '更新する
        cn_k.Open()
        cm_k.ExecuteNonQuery()   '更新処理実行
        cn_k.Close()

        Form24.ProgressBar1.Value = Form24.ProgressBar1.Maximum
        Application.DoEvents()
        Form24.Close()
        Form24.Cursor = Cursors.Default
        Me.Enabled = True
        MsgBox("保存しました", MsgBoxStyle.OkOnly, "一時保存")
    End Sub

    ''' <summary>
    ''' Confirms the stock count. First it scrolls to the first row lacking a count date; then
    ''' db_amount_ck rejects a non-numeric count, and that message comes first. Only after that is
    ''' the missing date reported. Once confirmed, all rows go to tana, tana_day returns to "0" and
    ''' tana_sa applies the differences to zaiko.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        On Error Resume Next
        kansei_ck = 0

        For jj = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(15, jj).Value = "" Then
                DataGridView1.FirstDisplayedScrollingRowIndex = jj
                DataGridView1.CurrentCell = DataGridView1.Rows(jj).Cells(0)
                kansei_ck = 1
                Exit For
            End If
        Next

        amount_ck = 0
        db_amount_ck()
        If amount_ck = 1 Then
            Exit Sub
        End If

        If kansei_ck = 1 Then
            MsgBox("すべて在庫入力されていません", MsgBoxStyle.OkOnly, "在庫確定")
            Exit Sub
        End If

        Dim result As MsgBoxResult
        result = MsgBox("確定してよろしいですか", MsgBoxStyle.YesNo, "在庫確定")
        If result = MsgBoxResult.No Then
            Exit Sub
        End If

        Form24.Show()
        Me.Enabled = False
        Form24.Cursor = Cursors.WaitCursor
        Form24.ProgressBar1.Maximum = 6000
        ' Only half of the 6000 maximum is spread here; tana_sa adds the same bar_count3 per row
        ' for the other half.
        bar_count3 = Fix(3000 / DataGridView1.RowCount)
        Form24.ProgressBar1.Value = 0

        For i = 0 To DataGridView1.RowCount - 1
            ' Button4 only gets this far when no count date is blank, so every row is written.
            If DataGridView1.Item(15, i).Value <> "" Then
                Dim cn_1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_1 As OleDbCommand = cn_1.CreateCommand()
                cm_1.CommandText = "UPDATE tana SET b_amount=?,a_amount=?,kakutei_day=? WHERE knpplus =?"
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(2, i).Value & "")
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(14, i).Value & "")
                cm_1.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(DataGridView1.Item(15, i).Value))))
                cm_1.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")

                cn_1.Open()
                cm_1.ExecuteNonQuery()   '更新処理実行
                cn_1.Close()
            End If
            Form24.Label1.Text = "一時保存中: " & DataGridView1.Item(1, i).Value
            Form24.ProgressBar1.Value += bar_count3
            Application.DoEvents()
        Next
        Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_k As OleDbCommand = cn_k.CreateCommand()
        ' Setting tana_day back to "0" ends the pending state set by Button3, so later loads no
        ' longer reload saved counts.
        cm_k.CommandText = "UPDATE kousin SET tana_day=" & """" & "0" & """" & " WHERE number =""1"""  '更新する
        '更新するデータは"1"を持っているレコードを選択している
        cn_k.Open()
        cm_k.ExecuteNonQuery()   '更新処理実行
        cn_k.Close()
        ' tana_sa reads the counts still held in the grid, so it has to run before Me.Dispose.
        tana_sa()
        Form24.ProgressBar1.Value = Form24.ProgressBar1.Maximum
        Application.DoEvents()
        Form24.Close()
        Form24.Cursor = Cursors.Default
        MsgBox("在庫確定しました", MsgBoxStyle.OkOnly, "在庫確定")
        Me.Enabled = True
        ' Form6 is re-enabled here directly, right after this form is disposed.
        Me.Dispose()
        Form6.Enabled = True
    End Sub

    ''' <summary>
    ''' After one confirmation, fills every blank counted stock (column 14) with the theoretical
    ''' stock from column 2 and stamps those rows with DateTimePicker1's date; rows already counted
    ''' keep their values.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        Dim count As Integer = 0
        For qq = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(14, qq).Value = "" Then
                count = 1
                Exit For
            End If
        Next
        If count = 1 Then
            Dim result As MsgBoxResult
            result = MsgBox("未入力の実在庫を理論在庫と同じにしてよろしいですか", MsgBoxStyle.YesNo, "棚卸")
            If result = MsgBoxResult.Yes Then

                Me.Enabled = False
                For qq = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Item(14, qq).Value = "" Then
                        DataGridView1.Item(14, qq).Value = DataGridView1.Item(2, qq).Value
                        DataGridView1.Item(15, qq).Value = hizuke_h(DateTimePicker1.Value)
                    End If
                Next
                Me.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans the master CSV from the top on every call, comparing field 2 of each line with the
    ''' code and returning field 27 without quotes. No match, or an empty field, yields "9".
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String
        Dim zaikei_cd As String = ""
        Dim sr As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む

        Do While Not IsNothing(s)
            Dim Sum() = s.Split(",")

            Dim Kana As String = Sum(2)
            Kana = Kana.Replace("""", "")

            Dim hong As String = Sum(27)
            hong = hong.Replace("""", "")


            If k_number = Kana Then
                zaikei_cd = hong
                Exit Do
            End If
            s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む
        Loop
        sr.Close()
        If zaikei_cd = "" Then
            zaikei_cd = "9"
        End If
        Return zaikei_cd
    End Function

    ''' <summary>
    ''' Does the same as the double-click, but nothing happens when no cell is selected.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            Form19.Show()
            Form19.Label1.Text = DataGridView1.SelectedCells(1).Value
            Form19.Label3.Text = DataGridView1.SelectedCells(3).Value
            Form19.Label4.Text = DataGridView1.SelectedCells(3).Value
            If DataGridView1.SelectedCells(15).Value = "" Then
                Form19.DateTimePicker1.Value = DateTimePicker1.Value
            Else
                Form19.DateTimePicker1.Value = hizuke(DataGridView1.SelectedCells(15).Value)
            End If
            Form19.TextBox1.Text = DataGridView1.SelectedCells(14).Value
            Me.Enabled = False
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        On Error Resume Next
        db4_count = 0
        DataGridView4.Rows.Clear()
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        OpenFileDialog1.Filter =
           "csvファイル(*.csv)|*.csv"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            csv_zaiko_faile = OpenFileDialog1.FileName
            Me.Enabled = False
            Form31.Show()
            ' Keeps the UI responsive while waiting until count becomes 1 (go on) or 2 (jump to
            ' count_2 and import nothing). Form31 stays shown and this form stays disabled
            ' meanwhile.
            Do
                Application.DoEvents()
                If count = 1 Then
                    Exit Do
                ElseIf count = 2 Then
                    GoTo count_2
                End If
            Loop

            Me.Enabled = True
            Form32.Show()
            Form32.Cursor = Cursors.WaitCursor
            Form32.ProgressBar1.Maximum = 4000
            Form32.ProgressBar1.Value = 0
            Application.DoEvents()
            Me.Visible = False
            ' Each line read adds 0.5 to the 4000-step bar, so 1000 lines move it to 500; the
            ' matching loop spreads the remainder.
            Dim sr As New System.IO.StreamReader(csv_zaiko_faile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む
            Dim Sum() As String
            Dim kikin As String = ""
            Dim yakname As String = ""
            Dim zaiko As String = ""
            Dim bar_read As Single = 0

            Do While Not IsNothing(s)
                bar_read += 0.5
                Form32.ProgressBar1.Value = Fix(bar_read)
                Application.DoEvents()
                Sum = s.Split(",")
                ' The code is cut to its first 9 characters after quotes are removed, to match
                ' column 0 of DataGridView1. Names are narrowed to half-width, and only lines with
                ' a stock value are kept, each stamped with DateTimePicker2's date.
                kikin = Sum(kikin_retu)
                kikin = Trim(Strings.Left(kikin.Replace("""", ""), 9))
                yakname = Sum(yakname_retu)
                yakname = Trim(yakname.Replace("""", ""))
                zaiko = Sum(zaiko_retu)
                zaiko = Trim(zaiko.Replace("""", ""))
                If zaiko <> "" Then '空欄ではない
                    DataGridView4.Rows.Add()
                    DataGridView4.Item(0, db4_count).Value = kikin
                    DataGridView4.Item(1, db4_count).Value = StrConv(yakname, VbStrConv.Narrow)
                    DataGridView4.Item(2, db4_count).Value = zaiko
                    DataGridView4.Item(7, db4_count).Value = hizuke_h(DateTimePicker2.Value)
                    db4_count += 1
                End If
                s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む
            Loop
            sr.Close()
            ' The part of the bar still left is divided evenly over the imported rows.
            bar_count4 = Fix((4000 - Form32.ProgressBar1.Value) / DataGridView4.RowCount)
            Dim h As Integer = 0
            Dim h_end As Integer = DataGridView4.RowCount
            ' Each pass either removes row h (matched, or without stock) or moves on, so the loop
            ' runs once per imported row. After RemoveAt the next row slides into index h, which
            ' is why h stays put and h_end shrinks instead.
            Do While h < h_end
                Form32.ProgressBar1.Value += bar_count4
                Form32.Label1.Text = "CSV取込中: " & DataGridView4.Item(1, h).Value
                Application.DoEvents()

                For p As Integer = 0 To DataGridView1.RowCount - 1
                    ' A match copies the imported stock into column 14 and its date into 15. It
                    ' then recomputes column 2 with total_kazu up to that date, so the theoretical
                    ' stock refers to the count date rather than today. Only the first matching
                    ' grid row is updated.
                    If DataGridView1.Item(0, p).Value = DataGridView4.Item(0, h).Value And DataGridView4.Item(2, h).Value <> "" Then
                        DataGridView1.Item(14, p).Value = DataGridView4.Item(2, h).Value
                        DataGridView1.Item(15, p).Value = DataGridView4.Item(7, h).Value
                        DataGridView1.Item(2, p).Value = Trim(total_kazu(DataGridView1.Item(0, p).Value, DataGridView4.Item(7, h).Value))
                        DataGridView4.Rows.RemoveAt(h)
                        h_end = h_end - 1
                        GoTo xxx
                    End If
                Next
                ' Unmatched rows that have stock stay in DataGridView4, which therefore ends up
                ' listing only lines not found in the stock list.
                If DataGridView4.Item(2, h).Value = "" Then
                    DataGridView4.Rows.RemoveAt(h)
                    h_end = h_end - 1
                Else
                    h = h + 1
                End If
xxx:
            Loop
            Form32.ProgressBar1.Value = Form32.ProgressBar1.Maximum
            Application.DoEvents()
            Form32.Cursor = Cursors.Default
            Form32.Dispose()
            Me.Visible = True
        End If
count_2:
        ' Reached from both the finished import and the abandoned one, so count is always back at
        ' 0 when Button6 returns.
        count = 0

    End Sub

    ''' <summary>
    ''' For each row, counted (14) − theoretical (2) is added to zaiko.amount, e.g. 95 − 100 = −5
    ''' turns 120 into 115, with a blank amount taken as 0. When zaiko.z_day is later as text than
    ''' the count date plus one day, z_day is also set to that day and the row's date is remembered.
    ''' Otherwise the amount changes only when the difference is non-zero.
    ''' </summary>
    Public Sub tana_sa()
        Dim c_day = 0
        Dim c_day2 As String = ""
        Dim kousin_k As String = ""
        Dim cn_1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_1 As OleDbCommand = cn_1.CreateCommand()
        cm_1.CommandText = "SELECT kousin_day FROM kousin WHERE number = '1'"
        Dim Result As String
        cn_1.Open()
        Result = cm_1.ExecuteScalar   '処理実行
        cn_1.Close()
        For i = 0 To DataGridView1.RowCount - 1
            Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim cm_k As OleDbCommand = cn_k.CreateCommand()
            cm_k.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
            cm_k.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
            Dim Result_k As String = ""
            cn_k.Open()
            Result_k = cm_k.ExecuteScalar   '処理実行
            cn_k.Close()
            Dim jouho As Decimal = 0
            jouho = Val(DataGridView1.Item(14, i).Value) - Val(DataGridView1.Item(2, i).Value)
            ' This is a text comparison of hizuke_h dates. A blank z_day is never greater, so such
            ' rows take the second branch.
            If Result_k > hizuke_h(DateAdd("d", 1, hizuke(DataGridView1.Item(15, i).Value))) Then
                Dim cn_22 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_22 As OleDbCommand = cn_22.CreateCommand()
                cm_22.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                cm_22.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                Dim Result_22 As String = ""
                cn_22.Open()
                Result_22 = cm_22.ExecuteScalar   '処理実行
                cn_22.Close()
                If Result_22 = "" Then
                    Result_22 = "0"
                End If

                Dim cn_1k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_1k As OleDbCommand = cn_1k.CreateCommand()
                cm_1k.CommandText = "UPDATE zaiko SET amount=?,z_day=? WHERE knpplus =?"
                cm_1k.Parameters.AddWithValue("?", Trim(Val(Result_22) + Val(jouho)))
                cm_1k.Parameters.AddWithValue("?", hizuke_h(DateAdd("d", 1, hizuke(DataGridView1.Item(15, i).Value))))
                cm_1k.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                cn_1k.Open()
                cm_1k.ExecuteNonQuery()   '更新処理実行
                cn_1k.Close()
                ' c_day2 ends up holding the date of the last row that took this branch.
                c_day = 1 '棚卸日を記録
                c_day2 = DataGridView1.Item(15, i).Value
            ElseIf jouho <> 0 Then
                Dim cn_22 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_22 As OleDbCommand = cn_22.CreateCommand()
                cm_22.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
                cm_22.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                Dim Result_22 As String = ""
                cn_22.Open()
                Result_22 = cm_22.ExecuteScalar   '処理実行
                cn_22.Close()
                If Result_22 = "" Then
                    Result_22 = "0"
                End If
                Dim cn_1k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_1k As OleDbCommand = cn_1k.CreateCommand()
                cm_1k.CommandText = "UPDATE zaiko SET amount=? WHERE knpplus =?"
                cm_1k.Parameters.AddWithValue("?", Trim(Val(Result_22) + Val(jouho)))
                cm_1k.Parameters.AddWithValue("?", DataGridView1.Item(0, i).Value & "")
                cn_1k.Open()
                cm_1k.ExecuteNonQuery()   '更新処理実行
                cn_1k.Close()

            End If
            Form24.Label1.Text = "在庫更新中: " & DataGridView1.Item(1, i).Value
            Form24.ProgressBar1.Value += bar_count3
            Application.DoEvents()
        Next
        ' kousin_day becomes the first day of that row's month: R01/10/30 → " 2019/10/30" →
        ' 2019/10/01 → R01/10/01. DateAdd with 0 months leaves the date as it is.
        If c_day = 1 Then
            Dim DateValue_k As Date
            DateValue_k = CDate(hizuke(c_day2))
            c_day2 = hizuke_h(DateAdd("m", 0, DateSerial(DateValue_k.Year, DateValue_k.Month, 1)))
            Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim cm_k As OleDbCommand = cn_k.CreateCommand()
            cm_k.CommandText = "UPDATE kousin SET kousin_day=? WHERE number =""1"""  '更新する
            cm_k.Parameters.AddWithValue("?", c_day2 & "")
            cn_k.Open()
            cm_k.ExecuteNonQuery()   '更新処理実行
            cn_k.Close()
        End If
    End Sub

    ''' <summary>
    ''' Looks up zaiko.z_day for one code on a fresh connection and returns it as text.
    ''' </summary>
    Private Function z_day(ByVal knpplus As String) As String '在庫日取得
        Dim cn2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm2 As OleDbCommand = cn2.CreateCommand()
        cm2.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
        cm2.Parameters.AddWithValue("?", knpplus & "")
        Dim Result As String = ""
        cn2.Open()
        Result = cm2.ExecuteScalar   '処理実行
        cn2.Close()
        Return Result
    End Function

    ''' <summary>
    ''' Stock at e_day is zaiko.amount plus go_out amounts minus dispensed heft × days, with both
    ''' sums counted from zaiko.z_day through e_day. SUM over no rows gives null, and CDec of it
    ''' throws into the Catch, which uses 0: amount 100, no receipts and 35 dispensed give " 65".
    ''' </summary>
    Public Function total_sum(ByVal knpplus As String, ByVal e_day As String) As String
        Dim dir_day As String = ""
        Dim cn_2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_2 As OleDbCommand = cn_2.CreateCommand()
        cm_2.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
        cm_2.Parameters.AddWithValue("?", knpplus & "")
        cn_2.Open()
        dir_day = cm_2.ExecuteScalar()
        cn_2.Close()
        Dim zaiko As String = ""
        Dim cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDbCommand = cn.CreateCommand()
        cm.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
        cm.Parameters.AddWithValue("?", knpplus & "")
        cn.Open()
        zaiko = cm.ExecuteScalar()
        cn.Close()
        Dim zk_kazu As Decimal = 0
        Dim cn_k As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Try
            Dim cm_k As OleDbCommand = cn_k.CreateCommand()
            cm_k.CommandText = "SELECT SUM(Val(trim(amount))) FROM go_out WHERE knpplus=? AND in_day >=? AND in_day <=?"
            cm_k.Parameters.AddWithValue("?", knpplus & "")
            cm_k.Parameters.AddWithValue("?", dir_day & "")
            cm_k.Parameters.AddWithValue("?", e_day & "")
            cn_k.Open()
            zk_kazu = CDec(cm_k.ExecuteScalar)
        Catch ex As Exception
            zk_kazu = 0
        Finally
            cn_k.Close()
        End Try

        Dim dir_kazu As Decimal = 0
        Dim cn_d As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Try
            Dim cm_d As OleDbCommand = cn_d.CreateCommand()
            cm_d.CommandText = "SELECT SUM(Val(trim(RPPSTMPHY.heft))*Val(trim(RPPSTMINFO.days))) FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >=?" & " and " & "RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?"
            cm_d.Parameters.AddWithValue("?", dir_day & "")
            cm_d.Parameters.AddWithValue("?", e_day & "")
            cm_d.Parameters.AddWithValue("?", knpplus & "")
            cn_d.Open()
            dir_kazu = CDec(cm_d.ExecuteScalar)
        Catch ex As Exception
            dir_kazu = 0
        Finally
            cn_d.Close()
        End Try
        total_sum = Str(CDec(Val(zaiko) + zk_kazu - dir_kazu))
        Return total_sum

    End Function

    ''' <summary>
    ''' Like total_sum, but summed row by row through DataGridView10: zaiko.amount (blank → 0) − Σ
    ''' heft × days + Σ go_out amount. For example, 100 − (3×7 + 1×14) + 20 = 85. Dispensing is
    ''' counted only when z_day is not blank.
    ''' </summary>
    Public Function total_kazu(ByVal knp As String, ByVal e_day As String) As String
        Dim zaiko As String = ""
        Dim cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm As OleDbCommand = cn.CreateCommand()
        cm.CommandText = "SELECT amount FROM zaiko WHERE knpplus = ?"
        cm.Parameters.AddWithValue("?", knp & "")
        zaiko = ""
        cn.Open()
        zaiko = cm.ExecuteScalar()
        cn.Close()
        If zaiko = "" Then
            zaiko = "0"
        End If
        Dim cn_2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_2 As OleDbCommand = cn_2.CreateCommand()
        cm_2.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
        cm_2.Parameters.AddWithValue("?", knp & "")
        Dim day As String = ""
        cn_2.Open()
        day = cm_2.ExecuteScalar()
        cn_2.Close()
        Dim cn_3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_3 As OleDbCommand = cn_3.CreateCommand()
        Dim cmSQL_3 As New OleDbDataAdapter(cm_3)
        Dim dt_3 As New DataTable
        cm_3.CommandText = "SELECT * FROM go_out " & " WHERE knpplus=? AND in_day >=? AND in_day <=?"
        cm_3.Parameters.AddWithValue("?", knp & "")
        cm_3.Parameters.AddWithValue("?", day & "")
        cm_3.Parameters.AddWithValue("?", e_day & "")
        cmSQL_3.Fill(dt_3)
        ' DataGridView10 only holds the go_out rows for summing, and it is rebound to the
        ' dispensing rows below.
        DataGridView10.DataSource = dt_3
        DataGridView10.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt_3.Dispose() : cmSQL_3.Dispose() : cm_3.Dispose() : cn_3.Dispose()
        Dim zk_amount As Decimal = 0
        If DataGridView10.RowCount > 0 Then
            For i = 0 To DataGridView10.RowCount - 1
                zk_amount += Val(DataGridView10.Item(2, i).Value)
            Next
        End If
        Dim dir_amount As Decimal = 0
        If day <> "" Then
            Dim cn_2_2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
            Dim cm_2_2 As OleDbCommand = cn_2_2.CreateCommand()
            Dim cmSQL_2_2 As New OleDbDataAdapter(cm_2_2)
            Dim dt_2_2 As New DataTable
            cm_2_2.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >=?" & " and " & "RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?"
            cm_2_2.Parameters.AddWithValue("?", day & "")
            cm_2_2.Parameters.AddWithValue("?", e_day & "")
            cm_2_2.Parameters.AddWithValue("?", knp & "")
            cmSQL_2_2.Fill(dt_2_2)
            DataGridView10.DataSource = dt_2_2
            DataGridView10.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dt_2_2.Dispose() : cmSQL_2_2.Dispose() : cm_2_2.Dispose() : cn_2_2.Dispose()

            For j = 0 To DataGridView10.RowCount - 1
                dir_amount += Val(DataGridView10.Item(3, j).Value) * Val(DataGridView10.Item(5, j).Value) '薬品の残数
            Next

        End If
        total_kazu = Val(zaiko) - dir_amount + zk_amount
        Me.Cursor = Cursors.Default
        Return total_kazu
    End Function

    ''' <summary>
    ''' Deletes the selected item from zaiko only when yaksub20_ck finds no YAKSUB20 row for its
    ''' code. The table row is then removed through the DataTable's DefaultView at the grid's row
    ''' index, which lines up because the grid shows that view and its headers cannot sort.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            If yaksub20_ck() = "" Then
                Dim result As MsgBoxResult
                result = MsgBox("マスタより削除してよろしいですか", MsgBoxStyle.YesNo, "薬品削除")
                If result = MsgBoxResult.Yes Then
                    Dim cn_d As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cm_d As OleDbCommand = cn_d.CreateCommand()
                    cm_d.CommandText = "DELETE FROM zaiko WHERE knpplus = ?"
                    cm_d.Parameters.AddWithValue("?", DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value & "")
                    cn_d.Open()
                    cm_d.ExecuteNonQuery()   '更新処理実行
                    cn_d.Close()
                    CType(DataGridView1.DataSource, DataTable).DefaultView.Delete(DataGridView1.SelectedCells(0).RowIndex)
                End If
            Else
                MessageBox.Show("YAKSUB20に登録されています" & vbCrLf & _
                                "削除できません!!", "薬品削除")
            End If
            TextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first column of the first YAKSUB20 row whose code starts with the selected row's
    ''' code. When no row matches the result is Nothing, which compares equal to "" in Button8, so
    ''' the delete is allowed.
    ''' </summary>
    Private Function yaksub20_ck()
        Dim jouho As String = ""
        Dim cn_d As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Dim cm_d As OleDbCommand = cn_d.CreateCommand()
        cn_d.Open()
        cm_d.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20 WHERE Left(YAKSUB20.knpplus,9) = ?"
        cm_d.Parameters.AddWithValue("?", DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value & "")
        jouho = cm_d.ExecuteScalar   '処理実行
        cn_d.Close()
        Return jouho
    End Function

    ''' <summary>
    ''' Completes each DataGridView4 row from the master CSV. A line whose field 2 equals the code
    ''' supplies unit (field 9), price (field 11) and transitional date (field 33 via hizuke_h_h,
    ''' blank when "0"), and zaikei supplies the dosage-form code. Codes not in the file get price 0
    ''' and code 99, labelled 削除 and tinted pink.
    ''' </summary>
    Public Sub csv_ck()

        ' 2000 steps are spread over the preview rows on Form32's bar; the file is reopened for
        ' every row, and zaikei rereads it as well.
        bar_count5 = Fix(2000 / DataGridView4.RowCount)
        For i = 0 To DataGridView4.RowCount - 1
            Form32.ProgressBar1.Value += bar_count5
            Form32.Label1.Text = "未取込DATA: " & DataGridView4.Item(1, i).Value
            Application.DoEvents()
            Dim sr As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む
            Dim No_kana As String = ""
            Dim No_number As String = ""
            Dim No_r_number As String = ""
            Dim No_knp As String = ""

            Do While Not IsNothing(s)
                Dim Sum() = s.Split(",")

                No_kana = Sum(2)
                No_kana = No_kana.Replace("""", "")

                Dim saku As String = Sum(4)
                saku = saku.Replace("""", "")

                No_number = Sum(9)
                No_number = No_number.Replace("""", "")

                No_r_number = Sum(11)
                No_r_number = No_r_number.Replace("""", "")

                Dim kyou_r_number As String = Sum(33)
                kyou_r_number = kyou_r_number.Replace("""", "")

                Dim kijun_r_number As String = Sum(6)
                kijun_r_number = kijun_r_number.Replace("""", "")


                If No_kana = DataGridView4.Item(0, i).Value Then
                    DataGridView4.Item(3, i).Value = No_number
                    DataGridView4.Item(4, i).Value = No_r_number
                    DataGridView4.Item(7, i).Value = hizuke_h(DateTimePicker2.Value)
                    If kyou_r_number = "0" Then
                        DataGridView4.Item(5, i).Value = ""
                    Else
                        DataGridView4.Item(5, i).Value = hizuke_h_h(kyou_r_number)
                    End If
                    DataGridView4.Item(6, i).Value = zaikei(DataGridView4.Item(0, i).Value)
                    DataGridView4.Item(7, i).Value = hizuke_h(DateTimePicker2.Value)
                    ' Jumps past the not-found defaults; sr is still closed at the bottom of the
                    ' row's loop.
                    GoTo zz
                End If
                s = sr.ReadLine() 'ReadLineを使えば一行ずつ読み込む
            Loop
            DataGridView4.Item(7, i).Value = hizuke_h(DateTimePicker2.Value)
            DataGridView4.Item(4, i).Value = "0"
            DataGridView4.Item(6, i).Value = "99"
zz:
            ' Uses the same code-to-label mapping as Form18_Load, except that unknown codes go
            ' straight to 他 without a b_class lookup.
            If DataGridView4.Item(6, i).Value = "1" Then '内服
                DataGridView4.Item(8, i).Value = "内服"
            ElseIf DataGridView4.Item(6, i).Value = "3" Or DataGridView4.Item(6, i).Value = "6" Then '外用
                DataGridView4.Item(8, i).Value = "外用"
            ElseIf DataGridView4.Item(6, i).Value = "8" Then '歯科
                DataGridView4.Item(8, i).Value = "歯科"
            ElseIf DataGridView4.Item(6, i).Value = "4" Then '注射
                DataGridView4.Item(8, i).Value = "注射"
            ElseIf DataGridView4.Item(6, i).Value = "7" Then '材料
                DataGridView4.Item(8, i).Value = "材料"
            ElseIf DataGridView4.Item(6, i).Value = "9" Then '自費
                DataGridView4.Item(8, i).Value = "自費"
            ElseIf DataGridView4.Item(6, i).Value = "99" Then '削除
                DataGridView4.Item(8, i).Value = "削除"
                DataGridView4.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
            Else
                DataGridView4.Item(8, i).Value = "他"
            End If
            sr.Close()
        Next

    End Sub

    ''' <summary>
    ''' Stops at the first non-blank count in column 14 that Decimal.TryParse rejects, such as
    ''' "abc": it scrolls there, shows a message and sets amount_ck to 1. Blank counts pass this
    ''' check; Button4 reports them separately.
    ''' </summary>
    Private Sub db_amount_ck()
        For i = 0 To DataGridView1.RowCount - 1
            Dim texamInDecimal As Decimal

            If DataGridView1.Item(14, i).Value <> "" Then
                ' 小数 → 数値 = True
                If Decimal.TryParse(
                    DataGridView1.Item(14, i).Value, texamInDecimal) = False Then

                    DataGridView1.FirstDisplayedScrollingRowIndex = i
                    DataGridView1.CurrentCell = DataGridView1.Rows(i).Cells(0)
                    MessageBox.Show("数値以外は入力できません。")
                    amount_ck = 1

                    Exit Sub
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Linear search of the b_class rows in DataGridView5. It returns the column-1 text of the
    ''' first row whose column 0 equals id, or "" when none does.
    ''' </summary>
    Private Function no_bunrui_name(ByVal id As String) As String
        Dim baibai_id As String = ""
        For i As Integer = 0 To DataGridView5.RowCount - 1
            If DataGridView5.Item(0, i).Value = id Then baibai_id = DataGridView5.Item(1, i).Value : Exit For
        Next
        Return baibai_id
    End Function

End Class
