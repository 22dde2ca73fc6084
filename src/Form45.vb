Imports System.Data.OleDb
''' <summary>
''' Search-and-history window over the stock database. Button1 lists matching products in
''' DataGridView1, a click there stores a product key in knp, and Button3 fills DataGridView2 with
''' in/out records for the chosen date range and direction. Button4 exports DataGridView2 to CSV.
''' Changing any filter clears DataGridView2 so stale results are not left on screen.
''' </summary>
Public Class Form45
    ''' <summary>
    ''' ANSI profile API: stores lpString as the value of lpKeyName under section lpAppName in the
    ''' INI file lpFileName.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias _
    "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' ANSI profile API: copies the key's value, or lpDefValue when the key is absent, into the
    ''' caller's lpReturnedString buffer of nSize characters and NUL-terminates it.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
    "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefValue As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Product key taken from the clicked DataGridView1 cell. While empty, Button3 queries every
    ''' product; otherwise it adds knpplus = knp. A new search, the reset button and DataGridView1
    ''' cell edits set it back to empty.
    ''' </summary>
    Public knp As String = "" '入出庫マイナス
    ''' <summary>
    ''' Filled from the INI file at export time; when it comes back empty the CSV goes to the
    ''' desktop instead.
    ''' </summary>
    Public csv_folder As String = "" 'CSV保存先フォルダ
    Public csv_filename As String 'CSVファイル名
    ''' <summary>
    ''' Copied from Form6 when this form is constructed, so later changes to Form6.documentPath are
    ''' not seen here.
    ''' </summary>
    Public documentPath As String = Form6.documentPath 'iniファイル名
    ''------------------------------------------------------------
    '''<summary>INIファイルから指定キーの内容を読込む。</summary>
    '''<param name="SecName">INIファイルのセクション名</param>
    '''<param name="KeyName">INIファイルのキー名称</param>
    '''<param name="DefValue">INIファイルが存在しない場合の返却デフォルト値</param>
    '''<param name="Filename">読込むINIファイル名称</param>
    Public Function IniFileRead(ByVal SecName As String, _
                         ByVal KeyName As String, _
                         ByVal DefValue As String, _
                         ByVal Filename As String) As String
        ' Result is the text in front of the first NUL the API leaves in the buffer.
        Dim r As String
        Dim lpReturnedString As String
        ' 255 spaces form the fixed-size buffer that the API writes into; longer values are cut to
        ' fit it.
        lpReturnedString = Space(255)
        ' Len(lpReturnedString) passes 255 as the buffer size. The next step keeps only the
        ' characters before the NUL: a 6-character value puts the NUL at position 7, and Left
        ' takes 7 - 1 = 6 characters.
        Call GetPrivateProfileString( _
            SecName, _
            KeyName, _
            DefValue, _
            lpReturnedString, _
            Len(lpReturnedString), _
            Filename)
        'Nullが見つかった場合その手前までの文字列を取得して返す
        r = Strings.Left(lpReturnedString, InStr(lpReturnedString, vbNullChar) - 1)
        IniFileRead = r
    End Function
    '------------------------------------------------------------
    '''<summary>INIファイルへ指定キーの内容を書込む。</summary>
    '''<param name="SecName">INIファイルのセクション名</param>
    '''<param name="KeyName">INIファイルのキー名称</param>
    '''<param name="Param">書込むパラメータ</param>
    '''<param name="Filename">書込むINIファイル名称</param>
    Public Sub IniFileWrite(ByVal SecName As String, _
        ByVal KeyName As String, _
        ByVal Param As String, _
        ByVal Filename As String)
        ' The API's return value is discarded, so a failed write is not reported to the caller.
        Call WritePrivateProfileString( _
            SecName, _
            KeyName, _
            Param, _
            Filename)
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        ' Closing goes through Form45_FormClosing, so the user is still asked to confirm.
        Me.Close()
    End Sub

    Private Sub Form45_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close and leaves the form open. Any other answer lets it close
        ' and re-enables Form6 so it accepts input again.
        Select Case MsgBox("画面を閉じますか", MsgBoxStyle.YesNo, "入出庫ﾃﾞｰﾀ確認")

            Case MsgBoxResult.No
                e.Cancel = True
            Case Else
                Form6.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Product search. Results bind to DataGridView1, and only the name column is left visible.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        '検索条件が空白でない場合
        If Not TextBox1.Text = "" Then
            ' Nothing happens when the search box is empty.
            Me.Cursor = Cursors.WaitCursor '砂時計
            ' Dropping the old columns lets the grid rebuild them from the new DataTable's schema.
            DataGridView1.Columns.Clear()
            ' Any earlier selection is discarded, so the history stays unfiltered until a row is
            ' clicked again.
            knp = ""
            '半角変換
            Dim s As String = StrConv(TextBox1.Text, vbNarrow)
            Dim s_hatch As String = ""
            ' Builds two spellings: one with the half-width long-vowel mark turned into "-", one
            ' with "-" turned into that mark. A name stored with either character matches. For
            ' example, input "ｱｰｽ" gives "ｱ-ｽ" and "ｱｰｽ".
            s_hatch = Replace(s, "ｰ", "-")
            Dim s2 As String = ""
            s2 = Replace(s, "-", "ｰ")

            '接続文字列
            Dim stock_conn As New OleDbConnection( _
                 "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            ' OleDb binds "?" placeholders by position, not by name. The two AddWithValue calls
            ' must stay in this order, and the "%" wildcards are placed in the values, not in the
            ' SQL.
            stock_this.CommandText = "SELECT knpplus,yakname,yakunit,yakcost,limit From zaiko WHERE " & _
                "yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
            stock_this.Parameters.AddWithValue("@name1", "%" & s_hatch & "%")
            stock_this.Parameters.AddWithValue("@name2", "%" & s2 & "%")
            ' Fill opens the closed connection itself and closes it again, so no explicit Open is
            ' needed before disposing.
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView1.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()

            ' Indexes follow the SELECT list: 0 knpplus, 1 yakname, 2 yakunit, 3 yakcost, 4 limit.
            DataGridView1.Columns(1).HeaderText = "商品名"
            DataGridView1.Columns(1).Width = 250
            DataGridView1.Columns(0).HeaderText = "基金コード"
            DataGridView1.Columns(0).Width = 85
            DataGridView1.Columns(2).HeaderText = "単位"
            DataGridView1.Columns(2).Width = 60
            DataGridView1.Columns(3).HeaderText = "薬価"
            DataGridView1.Columns(3).Width = 60
            DataGridView1.Columns(4).HeaderText = "経過措置"
            DataGridView1.Columns(4).Width = 80
            '見せない列
            DataGridView1.Columns(0).Visible = False
            DataGridView1.Columns(2).Visible = False
            DataGridView1.Columns(3).Visible = False
            DataGridView1.Columns(4).Visible = False
            'フォーカス移動
            If DataGridView1.RowCount > 0 Then
                ' Focus only moves to the grid when the search returned rows.
                DataGridView1.Focus()
            End If
            '元に戻す
            Me.Cursor = Cursors.Default '元に戻す
            ' No cell starts out as current, so nothing looks selected until the user clicks.
            DataGridView1.CurrentCell = Nothing
        End If
    End Sub

    Private Sub Form45_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '当月1日を初期値にセット
        DateTimePicker1.Value = Format(Now, "yyyy/MM/01")
        ' The start picker cannot go past the end picker's date as it stands at load time.
        DateTimePicker1.MaxDate = DateTimePicker2.Value
        TextBox1.Select()


    End Sub
    '平成日付変換
    Private Function hizuke(ByVal s As String) As String
        Dim a As String
        ' Heisei form "Hnn/mm/dd": year = 2008 + nn - 20, so "H30" gives 2018. Any other prefix is
        ' read as Reiwa: 2018 + nn, so "R01" gives 2019. Str puts a leading space before the year,
        ' and Mid(s,4,3) and Mid(s,7,3) carry "/mm" and "/dd" across.
        If Strings.Left(s, 1) = "H" Then
            a = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            a = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
        Return a
    End Function
    Private Function hizuke_h(ByVal s As String) As String
        ' Expects text laid out as "yyyy/MM/dd...", which is how the picker's Date converts to
        ' String here. Year is chars 1-4, month 6-7, day 9-10.
        Dim d As String
        Dim nengo As String
        ' And binds tighter than Or, so the test reads (year >= 2019 and month >= 5) or year >=
        ' 2020.
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then '2019年5月から令和
            ' Reiwa year = year - 2018, padded to two digits. A year of 2020 gives "02", so the
            ' result looks like "R02/mm/dd".
            nengo = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            d = "R" & nengo & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            ' Heisei year = year - 1988 without padding. A year of 2018 gives "H30/mm/dd".
            nengo = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString()
            d = "H" & nengo & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
        Return d
    End Function
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim d As String
        Dim nengo As String
        ' Takes an 8-digit "yyyyMMdd" string. "0" marks a value not yet entered and becomes an
        ' empty string.
        If s = "0" Then '未訂正データは'(ヨミ値にて入力される)
            d = ""
        Else
            ' Comparing the whole 8-digit number against 20190501 picks the era. For example,
            ' "20200315" gives Reiwa year 02 and "R02/03/15".
            If Val(s) >= 20190501 Then '2019年5月から令和
                nengo = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
                d = "R" & nengo & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            Else
                nengo = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString()
                ' Same Heisei offset as hizuke_h. Month comes from chars 5-6 and day from the last
                ' two characters.
                d = "H" & nengo & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            End If
        End If
        Return d
    End Function
    ''' <summary>
    ''' Loads history into DataGridView2. Six branches cover knp empty or set against the three
    ''' radio buttons. RadioButton2 keeps rows with CInt(amount) &gt;= 0, RadioButton3 keeps rows
    ''' with CInt(amount) &lt; 0, and RadioButton1 keeps all rows.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Me.Cursor = Cursors.WaitCursor '砂時計
        DataGridView2.Columns.Clear()
        If knp = "" And RadioButton1.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            ' The dates are passed as era-format strings, so the range test relies on in_day
            ' holding text in the same "R02/03/15"-style layout. Newest dates come first.
            stock_this.CommandText = "SELECT * FROM all_go_out WHERE in_day >=? and in_day <=? ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()
            ' Only the all-rows branches colour negative quantities. In the other branches the
            ' filter already fixes every row's sign.
            color_ck_mainasu()
        ElseIf knp = "" And RadioButton2.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            stock_this.CommandText = "SELECT * FROM all_go_out WHERE in_day >=? and in_day <=? and CInt(amount) >= 0 ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()

        ElseIf knp = "" And RadioButton3.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            stock_this.CommandText = "SELECT * FROM all_go_out WHERE in_day >=? and in_day <=? and CInt(amount) < 0 ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()

        ElseIf knp <> "" And RadioButton1.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            ' Placeholders are positional, so the knp value must be added before the two dates.
            stock_this.CommandText = "SELECT * FROM all_go_out WHERE knpplus = ? and in_day >=? and in_day <=? ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@knp", knp)
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()
            color_ck_mainasu()
        ElseIf knp <> "" And RadioButton2.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            stock_this.CommandText = "SELECT * FROM all_go_out WHERE knpplus = ? and in_day >=? and in_day <=? and CInt(amount) >= 0 ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@knp", knp)
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()


        ElseIf knp <> "" And RadioButton3.Checked = True Then
            '接続文字列
            Dim stock_conn As New OleDbConnection( _
         "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim stock_this As OleDbCommand = stock_conn.CreateCommand
            Dim stock_da As New OleDbDataAdapter(stock_this)
            Dim stock_dt As New DataTable

            stock_this.CommandText = "SELECT * FROM all_go_out WHERE knpplus = ? and in_day >=? and in_day <=? and CInt(amount) < 0 ORDER BY in_day DESC,yakname"
            stock_this.Parameters.AddWithValue("@knp", knp)
            stock_this.Parameters.AddWithValue("@from", hizuke_h(DateTimePicker1.Value))
            stock_this.Parameters.AddWithValue("@to", hizuke_h(DateTimePicker2.Value))
            stock_da.Fill(stock_dt)
            'グリッドに表示
            DataGridView2.DataSource = stock_dt
            '破棄
            stock_dt.Dispose()
            stock_da.Dispose()
            stock_this.Dispose()
            stock_conn.Dispose()


        End If
        ' Indexes follow all_go_out's own column order: 0 code, 1 name, 2 quantity, 3 date, 4
        ' unit, with 5 to 9 hidden. Button4 and color_ck_mainasu read cells by these same indexes.
        DataGridView2.Columns(1).HeaderText = "薬品名"
        DataGridView2.Columns(1).Width = 220
        DataGridView2.Columns(0).HeaderText = "コード"
        DataGridView2.Columns(0).Width = 90
        DataGridView2.Columns(2).HeaderText = "数量"
        DataGridView2.Columns(2).Width = 60
        DataGridView2.Columns(3).HeaderText = "日付"
        DataGridView2.Columns(3).Width = 70
        DataGridView2.Columns(4).HeaderText = "単位"
        DataGridView2.Columns(4).Width = 80
        '見せない列
        DataGridView2.Columns(5).Visible = False
        DataGridView2.Columns(6).Visible = False
        DataGridView2.Columns(7).Visible = False
        DataGridView2.Columns(8).Visible = False
        DataGridView2.Columns(9).Visible = False
        Console.WriteLine(DataGridView2.Columns(3).DisplayIndex)
        ' Changes only the on-screen order, putting the date first. Index 3 still addresses the
        ' date column everywhere in code.
        DataGridView2.Columns(3).DisplayIndex = 0
        'フォーカス移動
        If DataGridView2.RowCount > 0 Then
            DataGridView2.Focus()
        End If
        '元に戻す
        Me.Cursor = Cursors.Default '元に戻す
        DataGridView2.CurrentCell = Nothing
        ' An empty result is announced, and focus returns to the search box for a new query.
        If DataGridView2.RowCount <= 0 Then
            MsgBox("入出庫履歴はありません")
            TextBox1.Select()
        End If

    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Editing a product row drops the chosen key and the history shown for it.
        knp = ""
        DataGridView2.Columns.Clear()
    End Sub

    Private Sub DataGridView1_Click(sender As Object, e As System.EventArgs) Handles DataGridView1.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            ' The cell value is converted implicitly to String. Button3 later compares it to
            ' knpplus.
            knp = DataGridView1.SelectedCells(0).Value
        End If
    End Sub

    Private Sub DateTimePicker1_MouseHover(sender As Object, e As System.EventArgs) Handles DateTimePicker1.MouseHover
        ' Refreshes the limit on each hover, since DateTimePicker2 may have changed since the form
        ' loaded.
        DateTimePicker1.MaxDate = DateTimePicker2.Value

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' Restores the state set at load. Each picker and radio change below also fires its own
        ' handler, which clears DataGridView2 again.
        knp = ""
        TextBox1.Text = ""
        DataGridView1.Columns.Clear()
        DataGridView2.Columns.Clear()
        DateTimePicker2.Value = Now
        ' MaxDate is updated before the start date is set, so the first of the month is checked
        ' against today rather than an older limit.
        DateTimePicker1.MaxDate = DateTimePicker2.Value
        DateTimePicker1.Value = Format(Now, "yyyy/MM/01")
        RadioButton1.Checked = True
        TextBox1.Select()
    End Sub
    Private Sub color_ck_mainasu()
        '数量がマイナスの品はピンク色
        For i As Integer = 0 To DataGridView2.RowCount - 1
            If Val(DataGridView2.Item(2, i).Value) < 0 Then
                DataGridView2.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
            End If
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As System.EventArgs) Handles Button4.Click
        ' Exports the history grid. The file name carries the filter (ALL, 入庫 or 出庫) and today's
        ' date.
        If DataGridView2.RowCount > 0 Then
            Dim memo As String = ""
            If RadioButton1.Checked = True Then
                memo = "ALL"
            ElseIf RadioButton2.Checked = True Then
                memo = "入庫"
            ElseIf RadioButton3.Checked = True Then
                memo = "出庫"
            End If
            Select Case MsgBox("CSV出力しますか", MsgBoxStyle.YesNo, "CSV出力")
                Case MsgBoxResult.Yes
                    Me.Cursor = Cursors.WaitCursor '砂時計
                    ' DoEvents lets the wait cursor paint before the file work starts.
                    Application.DoEvents()
                    ' Section "RPP_stock", key "csv_folder" in the shared INI file. An empty
                    ' default sends output to the desktop.
                    csv_folder = IniFileRead("RPP_stock", "csv_folder", "", documentPath)
                    If csv_folder <> "" Then
                        csv_filename = csv_folder & "\入出庫ﾃﾞｰﾀ(" & memo & "," & Format(Now, "yyyy年MM月dd日") & ").csv"
                    ElseIf csv_folder = "" Then
                        '論理ディスクトップのフォルダパス
                        csv_filename = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\入出庫ﾃﾞｰﾀ(" & memo & "," & Format(Now, "yyyy年MM月dd日") & ").csv"
                    End If

                    ' ファイル名を指定する
                    Dim fileName As String = csv_filename
                    ' Every writer below appends, so an existing file from the same day and filter
                    ' is deleted first to start clean.
                    If System.IO.File.Exists(fileName) Then
                        Console.WriteLine("ファイルが存在します")
                        System.IO.File.Delete(fileName)
                    End If

                    'CSV出力
                    Dim file = New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)
                    file.WriteLine("抽出期間 (" & Format(DateTimePicker1.Value, "yyyy年MM月dd日") & " ～ " & Format(DateTimePicker2.Value, "yyyy年MM月dd日") & ")")
                    file.WriteLine("""日付"",""コード"",""商品名"",""数量"",""単位"",")
                    file.Close()
                    Dim csv_w As String
                    ' Each row is written in date, code, name, quantity, unit order to match the
                    ' title line. Every field is wrapped in double quotes and followed by a comma.
                    For i As Integer = 0 To DataGridView2.RowCount - 1
                        csv_w = """" & DataGridView2(3, i).Value & """" & "," & """" & DataGridView2(0, i).Value & """" & "," & """" & DataGridView2(1, i).Value & """" & "," & """" & DataGridView2(2, i).Value & """" & "," & """" & _
                                DataGridView2(4, i).Value & """" & ","
                        ' A new appending writer is opened and closed for each row.
                        Dim file2 = New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)
                        file2.WriteLine(csv_w)
                        file2.Close()
                    Next
                    MessageBox.Show("CSVファイル作成しました")
            End Select
            ' Runs whether or not the export was confirmed, so the cursor always returns to
            ' normal.
            Me.Cursor = Cursors.Default '元に戻す
            Application.DoEvents()
        End If
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter only moves focus to the search button and does not run the search.
        If e.KeyCode = Keys.Enter Then
            Button1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Changing any filter or date clears the history grid, so Button3 must be pressed again to see
    ''' rows for the new criteria.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        DataGridView2.Columns.Clear()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        DataGridView2.Columns.Clear()
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        DataGridView2.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Also fires when Form45_Load and Button5 set the start date in code.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        DataGridView2.Columns.Clear()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        DataGridView2.Columns.Clear()
    End Sub
End Class
