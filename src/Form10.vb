' Lists the drugs from the recept.mdb master table YAKSUB20 that have no row in the zaiko table of
' stock.mdb. The user types a stock count for each listed drug, and the counted rows are written
' into zaiko and tana. Form10_Load reads the master into DataGridView2 and then builds
' DataGridView3 from the unregistered codes, adding the stock form and transitional-measure date
' that zaikei and limit_k look up in 医薬品マスター.csv. Dates travel as era strings such as "R06/03/15",
' and expiry is decided by comparing these strings. stock_mdb is set only in Form10_Load, so
' Button1_Click depends on Load having run; it validates with db_amount_ck, inserts through
' set_params and removes each registered row.
Imports System.IO

Public Class Form10
    Public dir_mdb As String
    ''' <summary>
    ''' Assigned in Form10_Load and reused by Button1_Click for every insert connection.
    ''' </summary>
    Public stock_mdb As String
    Public yakhot_mdb As String
    ''' <summary>
    ''' Per-row step for the Form14 bar: 1000 divided by the row count at registration time.
    ''' </summary>
    Public bar_count As Integer = 0         'プログレスバー
    ''' <summary>
    ''' Per-row step for the Form26 bar: 800 divided by the number of master rows.
    ''' </summary>
    Public bar_count1 As Integer = 0        '経過措置用
    ''' <summary>
    ''' Becomes 1 when at least one stock-count cell is filled.
    ''' </summary>
    Public kansei_ck As Integer = 0         '完成チェック
    ''' <summary>
    ''' db_amount_ck sets this to 1 to make Button1_Click stop before inserting anything.
    ''' </summary>
    Public amount_ck As Integer = 0         'データベースのチェック
    ''' <summary>
    ''' Read from the top by every call to zaikei and limit_k.
    ''' </summary>
    Public dir_csv As String

    Private Sub Form10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failing statement is skipped and loading goes on with whatever data was read.
        On Error Resume Next


        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand      'SQL文
        Dim dap As System.Data.OleDb.OleDbDataAdapter        'データアダプタ
        Dim dst As DataTable                                 'データテーブル


        dir_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\recept.mdb"
        yakhot_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\rpp_stock\yakhot.mdb"
        dir_csv = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"


        ' Form26 gains 100 after the columns are built and 100 after the master is read, then
        ' bar_count1 per master row, and finally jumps to its Maximum.
        Form26.Show()
        Form26.Text = "登録薬品抽出"

        Form26.Label1.Text = "薬品抽出中"
        Form26.ProgressBar1.Value = 0
        Application.DoEvents()

        ' Columns are used only by index afterwards: 0 code, 1 name, 2 stock count, 3 unit, 4
        ' z_day, 5 price, 6 s_cost, 7 stock form, 8 transitional date. These header texts are
        ' replaced at the end of loading.
        DataGridView3.Columns.Add(1, "knpplus")
        DataGridView3.Columns.Item(0).HeaderText = "基金コード"
        DataGridView3.Columns.Add(1, "yakname")
        DataGridView3.Columns.Item(1).HeaderText = "yakname"
        DataGridView3.Columns.Add(1, "amount")
        DataGridView3.Columns.Item(2).HeaderText = "amount"
        DataGridView3.Columns.Add(1, "yakunit")
        DataGridView3.Columns.Item(3).HeaderText = "yakunit"
        DataGridView3.Columns.Add(1, "z_day")
        DataGridView3.Columns.Item(4).HeaderText = "z_day"
        DataGridView3.Columns.Add(1, "yakcost")
        DataGridView3.Columns.Item(5).HeaderText = "yakcost"
        DataGridView3.Columns.Add(1, "s_cost")
        DataGridView3.Columns.Item(6).HeaderText = "s_cost"
        DataGridView3.Columns.Add(1, "zaikei")
        DataGridView3.Columns.Item(7).HeaderText = "zaikei"
        DataGridView3.Columns.Add(1, "limit")
        DataGridView3.Columns.Item(8).HeaderText = "limit"
        Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + 100
        Application.DoEvents()


        myConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        myCommand = myConnection.CreateCommand
        '接続取得
        dap = New System.Data.OleDb.OleDbDataAdapter(myCommand)


        '使用する DataTable の生成 
        dst = New DataTable

        ' Left(...,9) keeps the first nine characters of knpplus, and this shortened code is the
        ' key used against zaiko, the CSV and both inserts.
        myCommand.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20"

        dap.Fill(dst)

        DataGridView2.DataSource = dst
        '割り当て
        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        '開放
        dst.Dispose()
        dap.Dispose()
        myCommand.Dispose()
        myConnection.Dispose()

        Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + 100
        Application.DoEvents()

        ' The quotient is rounded to Integer; for example, 300 master rows give 800/300 = 2.67, so
        ' the step is 3.
        bar_count1 = 800 / DataGridView2.RowCount
        stock_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb"
        Dim stockConection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" _
        & "Data Source=" & stock_mdb)
        Dim stockcmd As System.Data.OleDb.OleDbCommand = stockConection.CreateCommand()
        ' One connection stays open for all lookups and is closed after the loop.
        stockConection.Open()

        Dim i, view_num, ii As Integer
        i = 0

        view_num = DataGridView2.RowCount
        ii = 0
        ' i walks DataGridView2 while ii counts the rows added to DataGridView3, so the two
        ' indexes drift apart once a code is found in zaiko.
        Do Until i = view_num
            Dim stock As String = ""
            stockcmd.CommandText = "SELECT yakname FROM zaiko WHERE knpplus = ?"
            set_params(stockcmd, DataGridView2.Item(0, i).Value)

            ' When zaiko has no row for the code, ExecuteScalar returns Nothing, which VB compares
            ' equal to "", so only codes absent from zaiko are listed.
            stock = stockcmd.ExecuteScalar
            If stock = "" Then
                DataGridView3.Rows.Add()
                DataGridView3.Item(0, ii).Value = DataGridView2.Item(0, i).Value
                DataGridView3.Item(1, ii).Value = DataGridView2.Item(1, i).Value
                ' The unit goes into column 3. Column 2 (stock count) is left empty for the user,
                ' and column 6 stays empty.
                DataGridView3.Item(3, ii).Value = DataGridView2.Item(2, i).Value
                DataGridView3.Item(4, ii).Value = ""
                DataGridView3.Item(5, ii).Value = DataGridView2.Item(3, i).Value
                DataGridView3.Item(7, ii).Value = zaikei(DataGridView2.Item(0, i).Value)

                ' limit_k returns "" both for a code missing from the CSV and for a "0" date, so
                ' such rows get no transitional date and keep their price.
                If limit_k(DataGridView2.Item(0, i).Value) = "" Then
                    DataGridView3.Item(8, ii).Value = ""
                Else
                    DataGridView3.Item(8, ii).Value = hizuke_h_h(limit_k(DataGridView2.Item(0, i).Value))

                    ' Both sides are era strings compared as text; for example, "R05/03/31" <
                    ' "R06/03/15" (today), so the price shown becomes "0".
                    If hizuke_h_h(limit_k(DataGridView2.Item(0, i).Value)) < hizuke_h(Now) Then
                        DataGridView3.Item(5, ii).Value = "0"
                    End If
                End If

                ii = ii + 1
            End If

            Form26.ProgressBar1.Value = Form26.ProgressBar1.Value + bar_count1
            Application.DoEvents()
            i = i + 1

        Loop
        stockConection.Close()


        ' Jumping to Maximum completes the bar whatever rounding bar_count1 produced.
        Form26.ProgressBar1.Value = Form26.ProgressBar1.Maximum
        Application.DoEvents()
        Form26.Dispose()


        ' z_day, s_cost and stock form stay in the grid for Button1_Click to read but are hidden
        ' from the user.
        DataGridView3.Columns.Item(4).Visible = False
        DataGridView3.Columns.Item(6).Visible = False
        DataGridView3.Columns.Item(7).Visible = False
        DataGridView3.Columns.Item(1).HeaderText = "薬品名"
        DataGridView3.Columns.Item(1).Width = 250
        DataGridView3.Columns.Item(2).HeaderText = "在庫数"
        DataGridView3.Columns.Item(2).Width = 80
        DataGridView3.Columns.Item(3).HeaderText = "単位"
        DataGridView3.Columns.Item(3).Width = 60
        DataGridView3.Columns.Item(0).HeaderText = "基金コード"
        DataGridView3.Columns.Item(0).Width = 85
        DataGridView3.Columns.Item(5).HeaderText = "薬価"
        DataGridView3.Columns.Item(5).Width = 60
        DataGridView3.Columns.Item(8).HeaderText = "経過措置"
        DataGridView3.Columns.Item(8).Width = 80

        ' Runs only after the grid is filled, because it colours rows by column 8.
        color_ck()

        Label1.Text = "(" & Format(Now, "yyyy年MM月dd日") & "終日)"

        DataGridView3.Columns.Item(0).ReadOnly = True
        DataGridView3.Columns.Item(1).ReadOnly = True
        ' Only the stock-count column is editable, and its keystrokes are filtered by
        ' dataGridViewTextBox_KeyPress.
        DataGridView3.Columns.Item(2).ReadOnly = False
        DataGridView3.Columns.Item(3).ReadOnly = True
        DataGridView3.Columns.Item(5).ReadOnly = True
        DataGridView3.Columns.Item(8).ReadOnly = True
        'DataGridView3の先頭行をたたく
        If DataGridView3.RowCount > 0 Then
            DataGridView3.Rows(0).Selected = False
        End If


    End Sub

    ''' <summary>
    ''' Registration needs at least one filled count and every filled count must parse as Decimal;
    ''' rows left blank stay in the grid for a later click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim i As Integer

        kansei_ck = 0
        For i = 0 To DataGridView3.RowCount - 1
            ' A cell that was never edited holds Nothing, which also compares equal to "".
            If DataGridView3.Item(2, i).Value <> "" Then
                kansei_ck = 1
                Exit For
            End If
        Next
        amount_ck = 0
        ' amount_ck is reset first because db_amount_ck only ever sets it to 1.
        db_amount_ck()
        If amount_ck = 1 Then Exit Sub
        If kansei_ck = 0 Then
            MsgBox("在庫入力されていません", MsgBoxStyle.OkOnly, "薬品登録")
            Exit Sub
        End If
        If DataGridView3.RowCount <= 0 Then
            Exit Sub
        End If

        If MsgBox("登録しますか？", vbYesNo, "薬品登録") = vbYes Then
        Else
            Exit Sub

        End If

        Form14.Show()


        If DataGridView3.RowCount > 0 Then
            ' For example, 8 rows give a step of 125, so the bar reaches 1000 after the last row.
            bar_count = 1000 / DataGridView3.RowCount
        End If
        Form14.ProgressBar1.Value = 0
        Me.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        i = 0

        'プログレスバー
        Dim a As Integer
        a = DataGridView3.RowCount

        ' a shrinks as rows are removed, and i moves on only past rows left in the grid, because
        ' RemoveAt shifts the next row into index i.
        Do While i < a

            Form14.ProgressBar1.Value = Form14.ProgressBar1.Value + bar_count

            Form14.Label1.Text = DataGridView3.Item(1, i).Value
            Application.DoEvents()

            If DataGridView3.Item(2, i).Value <> "" Then


                ' Each registered row gets its own connection, closed after both inserts.
                Dim sackConect As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" _
                & "Data Source=" & stock_mdb)
                Dim stockcmd As System.Data.OleDb.OleDbCommand = sackConect.CreateCommand()


                ' Column 8 decides what is saved as price and date. With no date, the listed price
                ' is saved with an empty date. A date before today saves price "0" plus the date.
                ' A later date saves both as shown.
                If DataGridView3.Item(8, i).Value = "" Then

                    ' Values are positional and must match the zaiko column order, all 13 columns;
                    ' the fifth value is tomorrow's date in era form.
                    stockcmd.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    set_params(stockcmd, DataGridView3.Item(0, i).Value, _
                        DataGridView3.Item(1, i).Value, _
                        DataGridView3.Item(2, i).Value, _
                        DataGridView3.Item(3, i).Value, _
                        hizuke_h(DateAdd("d", 1, Now)), _
                        DataGridView3.Item(5, i).Value, _
                        "", _
                        "", _
                        DataGridView3.Item(7, i).Value, "", "", "", "")

                ElseIf DataGridView3.Item(8, i).Value < hizuke_h(Now()) Then
                    '有効期限が切れている場合
                    stockcmd.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    set_params(stockcmd, DataGridView3.Item(0, i).Value, _
                        DataGridView3.Item(1, i).Value, _
                        DataGridView3.Item(2, i).Value, _
                        DataGridView3.Item(3, i).Value, _
                        hizuke_h(DateAdd("d", 1, Now)), _
                        "0", _
                        "", _
                        DataGridView3.Item(8, i).Value, _
                        DataGridView3.Item(7, i).Value, "", "", "", "")

                Else

                    stockcmd.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    set_params(stockcmd, DataGridView3.Item(0, i).Value, _
                        DataGridView3.Item(1, i).Value, _
                        DataGridView3.Item(2, i).Value, _
                        DataGridView3.Item(3, i).Value, _
                        hizuke_h(DateAdd("d", 1, Now)), _
                        DataGridView3.Item(5, i).Value, _
                        "", _
                        DataGridView3.Item(8, i).Value, _
                        DataGridView3.Item(7, i).Value, "", "", "", "")


                End If

                ' Opened only after the parameters are set; both inserts share this command and
                ' connection. A failed zaiko insert skips the tana insert and ends the loop with
                ' the row kept.
                Err.Clear()
                sackConect.Open()
                stockcmd.ExecuteNonQuery()

                '棚番設定
                stockcmd.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                set_params(stockcmd, DataGridView3.Item(0, i).Value, _
                    DataGridView3.Item(1, i).Value, _
                    "", _
                    "", _
                    "")
                If Err.Number = 0 Then stockcmd.ExecuteNonQuery()




                sackConect.Close()
                ' An error from the tana insert or from Close also stops here, before RemoveAt, so
                ' that row stays while earlier registered rows are already gone from the grid.
                If Err.Number <> 0 Then Exit Do

                ' A removed row cannot be inserted again by a later click.
                DataGridView3.Rows.RemoveAt(i)
                a = a - 1
            Else

                i = i + 1


            End If

        Loop

        Form14.Close()
        ' The loop ends with i < a only when an insert failed.
        If i < a Then
            MsgBox("登録できませんでした" & vbCrLf & Err.Description, vbExclamation, "薬品登録")
        Else
            MessageBox.Show("登録しました", "薬品登録")
        End If
        ' With every row registered, the form disposes itself and re-enables Form6 instead of
        ' reappearing.
        If DataGridView3.RowCount > 0 Then
            Me.Visible = True
            Me.Cursor = Cursors.Default
        Else
            Me.Dispose()
            Form6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Turns an era string into a western one: "H" adds 1988 to the era year and anything else adds
    ''' 2018. For example, "R03/04/01" gives " 2021/04/01"; Str puts a leading space before a
    ''' positive number.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        '日付けチェック

        If Microsoft.VisualBasic.Left(s, 1) = "H" Then

            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            '2019.04.30以降
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)

        End If

    End Function

    ''' <summary>
    ''' Expects s to begin with "yyyy/MM/dd"; callers pass Now or a Date converted to text
    ''' implicitly. And binds tighter than Or, so Reiwa covers 2019 from May onward and every year
    ''' from 2020: "2019/04/30" gives "H31/04/30" and "2024/03/15" gives "R06/03/15".
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        '日付けチェック　西暦を和暦
        Dim reki As String

        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then

            reki = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & reki & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)

        Else
            reki = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & reki & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)

        End If

    End Function
    ''' <summary>
    ''' Does the same conversion for an eight-digit yyyyMMdd string from the CSV: "20190430" gives
    ''' "H31/04/30", "20210401" gives "R03/04/01", and "0" gives "".
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        '日付けチェック　西暦を和暦
        Dim reki As String
        If s = "0" Then
            hizuke_h_h = ""
        Else
            If Val(s) >= 20190501 Then

                reki = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & reki & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)

            Else
                reki = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & reki & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)

            End If
        End If
    End Function

    ''' <summary>
    ''' Close raises FormClosing, where the user confirms.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Answering No keeps the form open; otherwise Form6 is enabled again as this form closes.
    ''' </summary>
    Private Sub Form10_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If MsgBox("画面を閉じますか？", vbYesNo, "薬品登録") = vbNo Then
            e.Cancel = True

        Else

            Form6.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Filling every blank count with "0" makes each row count as entered, so Button1_Click then
    ''' registers all of them.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Integer

        For i = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(2, i).Value = "" Then
                DataGridView3.Item(2, i).Value = "0"
            End If
        Next
    End Sub


    ''' <summary>
    ''' The key filter is attached only while a cell of column 2 is being edited.
    ''' </summary>
    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView3.EditingControlShowing
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        'エラーを回避する
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim tb As DataGridViewTextBoxEditingControl = _
                DirectCast(e.Control, DataGridViewTextBoxEditingControl)
            'イベントハンドラを削除する
            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            '編集のために表示されているコントロールがDataGridViewTextBoxEditingControlの時、
            '別のControlになるVisible=Falseとなってもイベントハンドラは自動で削除されないため
            '古いイベントハンドラを削除しておかないと、Visible=Trueの時に2重でイベントが発生する
            If dgv.CurrentCell.OwningColumn.Index = 2 Then
                'KeyPressイベントハンドラを追加
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress

            End If
        End If
    End Sub


    ''' <summary>
    ''' Lets through digits, backspace, "." and "-" in any position. Text such as "1-." still passes
    ''' here and is rejected later by db_amount_ck through Decimal.TryParse.
    ''' </summary>
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
            e.KeyChar <> ControlChars.Back And _
            e.KeyChar <> "."c And _
            e.KeyChar <> "-"c _
            Then
            'イベントをキャンセルする
            Beep()
            e.Handled = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Scans the CSV from its first line on every call, matching the code against field 2 and
    ''' returning field 27 with quotes removed. The first match wins, and "9" is returned when no
    ''' line matches or the field is empty. Every line read before the match needs at least 28
    ''' comma-separated fields.
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String
        '在庫形態を取得

        zaikei = ""
        Dim zaikeiReader As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        '読み込むCSVファイル名（パス）

        Dim zaikeiData As String
        'zaikeiデータの読み込み
        zaikeiData = zaikeiReader.ReadLine()
        Do Until IsNothing(zaikeiData)
            'zaikeiデータの分割
            Dim zaikeiCell() As String = zaikeiData.Split(","c)
            Dim k_number1 As String
            k_number1 = zaikeiCell(2)
            k_number1 = k_number1.Replace(Chr(34), "")
            Dim zaikei_code As String
            zaikei_code = zaikeiCell(27)
            zaikei_code = zaikei_code.Replace(Chr(34), "")
            If k_number = k_number1 Then
                zaikei = zaikei_code

                Exit Do
            End If

            zaikeiData = zaikeiReader.ReadLine()
        Loop
        '閉じる
        zaikeiReader.Close()
        If zaikei = "" Then
            zaikei = "9"
        End If


    End Function

    ''' <summary>
    ''' Scans the CSV the same way, reading field 33 as a yyyyMMdd date for hizuke_h_h, and returns
    ''' "" when the code is absent or the date is "0". Form10_Load calls it up to three times per
    ''' listed row, reading the file each time.
    ''' </summary>
    Private Function limit_k(ByVal limit As String) As String
        '経過措置を取得
        'csv
        limit_k = ""


        Dim limitReader As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        '読み込むCSVファイル名（パス）

        Dim limitData As String
        'limitデータの読み込み
        limitData = limitReader.ReadLine()
        Do Until IsNothing(limitData)
            'limitデータの分割
            Dim limitCell() As String = limitData.Split(","c)
            Dim k_number1 As String
            k_number1 = limitCell(2)
            k_number1 = k_number1.Replace(Chr(34), "")
            Dim k_limit As String
            k_limit = limitCell(33)
            k_limit = k_limit.Replace(Chr(34), "")
            If limit = k_number1 Then
                limit_k = k_limit
                If limit_k = "0" Then
                    limit_k = ""
                End If
                Exit Do
            End If

            limitData = limitReader.ReadLine()
        Loop
        '閉じる
        limitReader.Close()

    End Function


    ''' <summary>
    ''' Pink marks a date before today and yellow marks today or later, while rows without a date
    ''' keep the default colour. The test is a text comparison of era strings; for example,
    ''' "H31/04/30" &lt; "R06/03/15" because "H" sorts before "R".
    ''' </summary>
    Private Sub color_ck()
        'ＤＧのカラーライン付け

        For i As Integer = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(8, i).Value <> "" Then
                If DataGridView3.Item(8, i).Value < hizuke_h(Now) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3.Item(8, i).Value >= hizuke_h(Now) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' With every count cleared, Button1_Click finds nothing entered and stops with its message.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '在庫のクリア
        For i As Integer = 0 To DataGridView3.RowCount - 1
            DataGridView3.Item(2, i).Value = ""
        Next

    End Sub

    ''' <summary>
    ''' Stops at the first filled count that does not parse as Decimal and selects and scrolls to
    ''' that row so the user can correct it; blank counts are not checked. For example, "1.2.3"
    ''' fails and "-5" passes.
    ''' </summary>
    Private Sub db_amount_ck()
        'データベースチェック
        Dim amount As Decimal
        Dim i As Integer
        For i = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(2, i).Value <> "" Then
                If Decimal.TryParse(DataGridView3.Item(2, i).Value, amount) = False Then
                    DataGridView3.Rows(i).Selected = True
                    DataGridView3.FirstDisplayedScrollingRowIndex = i
                    MessageBox.Show("数値以外は入力できません。")
                    amount_ck = 1
                    Exit Sub

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' OleDb binds "?" markers by position, so values must be passed in the column order of the
    ''' SQL. Clear lets one command be reused for both inserts. "" &amp; v sends each value as a
    ''' string, with Nothing becoming "".
    ''' </summary>
    Private Sub set_params(ByVal cmd As System.Data.OleDb.OleDbCommand, ByVal ParamArray values() As Object)
        'SQLパラメータの設定
        cmd.Parameters.Clear()
        For Each v As Object In values
            cmd.Parameters.AddWithValue("?", "" & v)
        Next
    End Sub

End Class
