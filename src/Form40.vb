' Builds a dead-stock list for the period chosen on Form39: it loads low- and high-coded rows from
' the zaiko table, subtracts dispensing history and adds go_out amounts to each stock count, then
' drops every item that was dispensed within the period. Form40_Load does all of this in one pass
' while Form12 shows progress, and it fills the grid that the search button, the colour pass and
' the CSV export work on afterwards. The CSV path comes from an ini file under My Documents and
' can be changed from the menu, which also saves it back. kubun and the date helpers are called
' per row from the load and colour steps.
Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Forms.DataGridView
Public Class Form40
    ''' <summary>
    ''' Progress-bar step sizes, each about 3000 divided by the row count, so each pass adds roughly
    ''' 3000 to the bar.
    ''' </summary>
    Public bar_count As Single = 0
    Public bar_count1 As Single = 0
    Public csv_folder As String = ""
    Public csv_filename As String
    Public documentPath As String
    Public genzai_gyo As Integer = 0
    ''' <summary>
    ''' Row index where the next search press resumes; it is reset to 0 when the search text changes
    ''' or the end is reached.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    Public kensaku_moji As String = ""
    ''' <summary>
    ''' Period end and start as text, copied from Form39 and compared as strings against history and
    ''' go_out dates.
    ''' </summary>
    Public zaiko_day As String = ""
    Public zaiko_st_day As String = ""
    ''' <summary>
    ''' Set to 1 when Form39's checkbox was ticked; it makes the dead-stock pass also drop rows
    ''' whose stock is zero or below.
    ''' </summary>
    Public zaiko_ck As Integer = 0
    Public bar_count2 As Single = 0

    ''' <summary>
    ''' ANSI entry points of the Win32 profile API, so ini keys and values pass through the system
    ''' code page.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefValue As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Public Function IniFileRead(ByVal SecName As String, ByVal KeyName As String, ByVal DefValue As String, ByVal Filename As String) As String

        Dim tmp As String
        Dim length As Integer
        ' The 255-space buffer is what the API fills, so values longer than 254 characters come
        ' back cut short.
        tmp = Space(255)
        length = GetPrivateProfileString(SecName, KeyName, DefValue, tmp, Len(tmp), Filename)
        ' The API writes a null terminator, so the text before the first vbNullChar is the value,
        ' or DefValue when the key is missing.
        IniFileRead = Strings.Left(tmp, InStr(tmp, vbNullChar) - 1)

    End Function

    Public Sub IniFileWrite(ByVal SecName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String)

        Call WritePrivateProfileString(SecName, KeyName, Param, Filename)

    End Sub
    Private Sub Form40_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Form39's values are copied before it is disposed, because they cannot be read from it
        ' afterwards.
        zaiko_day = Form39.end_day
        zaiko_st_day = Form39.start_day
        If Form39.CheckBox1.Checked Then zaiko_ck = 1
        Form39.Dispose()
        Label1.Text = "抽出期間：" & zaiko_st_day & "～" & zaiko_day
        Dim width As Integer = 0
        ' Centres the caption horizontally; the Double result of the division is rounded when it
        ' is stored in the Integer.
        width = (Me.Size.Width - Label1.Width) / 2
        Label1.Location = New System.Drawing.Point(width, 14)

        Form12.Show()
        Form12.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' The maximum of 9000 leaves room for three passes of about 3000 each: outflow, inflow and
        ' classification.
        Form12.ProgressBar1.Maximum = 9000
        Form12.ProgressBar1.Value = 0
        'ini fileのパスを決める　形式を統一（下記以外の方法が思いつかなかった）
        documentPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        documentPath += "\weltera_stock\stock.ini"
        'ini fileから保存場所を呼び出し
        csv_folder = IniFileRead("RPP_stock", "csv_folder", "", documentPath)
        'ini fileに書かれていれば書かれた場所へ保存
        If csv_folder <> "" Then
            ' The file name carries today's date, so a second export on the same day replaces the
            ' first file.
            csv_filename = csv_folder & "\dead_stock(" & Format(Now, "yyyy年MM月dd日") & ").csv"
        ElseIf csv_folder = "" Then
            'ini fileになければデスクトップへ保存
            csv_filename = System.Environment.GetFolderPath(
            System.Environment.SpecialFolder.DesktopDirectory) & "\dead_stock(" & Format(Now, "yyyy年MM月dd日") & ").csv"

        End If

        Dim dbc As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd As OleDbCommand = dbc.CreateCommand()
        Dim oda As OleDbDataAdapter = New OleDbDataAdapter(cmd)
        Dim dt3 As DataTable = New DataTable()
        ' Keeps rows whose zaikei, taken as an integer, is below 50 or above 98, ordered by that
        ' value and then by name.
        cmd.CommandText = "SELECT * FROM zaiko WHERE CInt(zaikei) < 50 OR CInt(zaikei) > 98 ORDER BY CInt(zaikei),yakname"
        oda.Fill(dt3)
        DataGridView1.DataSource = dt3
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt3.Dispose()
        oda.Dispose()
        cmd.Dispose()
        dbc.Dispose()
        ' Columns are addressed by position, so these indexes depend on the column order of the
        ' zaiko table.
        DataGridView1.Columns(1).HeaderText = "薬品名"
        DataGridView1.Columns(1).Width = 250
        DataGridView1.Columns(2).HeaderText = "在庫数"
        DataGridView1.Columns(2).Width = 80
        DataGridView1.Columns(3).HeaderText = "単位"
        DataGridView1.Columns(3).Width = 60
        DataGridView1.Columns(7).HeaderText = "経過措置"
        DataGridView1.Columns(7).Width = 80
        DataGridView1.Columns(5).HeaderText = "薬価"
        DataGridView1.Columns(5).Width = 60
        DataGridView1.Columns(0).HeaderText = "基金コード"
        DataGridView1.Columns(0).Width = 85
        DataGridView1.Columns(6).HeaderText = "単位納価"
        DataGridView1.Columns(6).Width = 60

        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(8).Visible = False
        DataGridView1.Columns(9).Visible = False
        DataGridView1.Columns(10).Visible = False
        DataGridView1.Columns(11).Visible = False
        DataGridView1.Columns(12).Visible = False
        Console.WriteLine(DataGridView1.Columns(5).DisplayIndex)
        ' DisplayIndex changes only where a column appears on screen; the numeric indexes used
        ' elsewhere stay the same.
        DataGridView1.Columns(5).DisplayIndex = 2
        Console.WriteLine(DataGridView1.Columns(6).DisplayIndex)
        DataGridView1.Columns(6).DisplayIndex = 3

        Dim dbc4 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd4 As OleDbCommand = dbc4.CreateCommand()
        Dim oda4 As OleDbDataAdapter = New OleDbDataAdapter(cmd4)
        Dim dt4 As DataTable = New DataTable()
        cmd4.CommandText = "SELECT * FROM go_out"
        oda4.Fill(dt4)
        ' DataGridView3 holds the whole go_out table for the inflow pass further down.
        DataGridView3.DataSource = dt4
        DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt4.Dispose()
        oda4.Dispose()
        cmd4.Dispose()
        dbc4.Dispose()
        'Progress Barのカウント設定
        bar_count = Fix(3000 / DataGridView1.RowCount)

        For i = 0 To DataGridView1.RowCount - 1
            ' Column 4 holds the start date for counting dispensing; a row with an empty value
            ' keeps its stock count unchanged.
            If DataGridView1(4, i).Value <> "" Then
                Dim dbc2 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
                Dim cmd2 As OleDbCommand = dbc2.CreateCommand()
                Dim oda2 As OleDbDataAdapter = New OleDbDataAdapter(cmd2)
                Dim dt2 As DataTable = New DataTable()

                cmd2.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, " & _
                    "RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 " & _
                    "FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY " & _
                    "ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) " & _
                    "ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode " & _
                    "WHERE RPPSTMHIST.stmday >= ?" & _
                    " and RPPSTMHIST.stmday <= ?" & _
                    " and Left(RPPSTMPHY.knpplus, 9) = ?" & _
                    " ORDER BY RPPSTMHIST.stmday"
                cmd2.Parameters.AddWithValue("@stmday_from", Convert.ToString(DataGridView1(4, i).Value))
                cmd2.Parameters.AddWithValue("@stmday_to", If(zaiko_day, ""))
                ' The code is matched against the first 9 characters of knpplus in the history
                ' tables.
                cmd2.Parameters.AddWithValue("@knpplus", Convert.ToString(DataGridView1(0, i).Value))


                oda2.Fill(dt2)
                ' DataGridView2 only holds this query's result; by the SELECT order, its column 3
                ' is heft and column 5 is days.
                DataGridView2.DataSource = dt2
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                dt2.Dispose()
                oda2.Dispose()
                cmd2.Dispose()
                dbc2.Dispose()

                Dim n As Integer = 0
                Dim shukko As Decimal = 0

                '出庫がある場合は足し算を処理
                While n < DataGridView2.RowCount
                    ' Each history line adds heft times days, rounded to 2 places; for example, 3
                    ' × 14 adds 42.
                    shukko = shukko + Math.Round((Val(DataGridView2(3, n).Value) * Val(DataGridView2(5, n).Value)), 2)
                    n = n + 1
                End While

                ' Subtracts the dispensed total from the stock count; for example, 100 − 42 leaves
                ' 58.
                DataGridView1(2, i).Value = Math.Round((Val(DataGridView1(2, i).Value) - shukko), 2)
            End If

            Form12.Label1.Text = "出庫計算: " & DataGridView1(1, i).Value
            Form12.ProgressBar1.Value += bar_count
            Application.DoEvents()

        Next

        'Progress Barのカウント設定
        bar_count1 = Fix(3000 / DataGridView1.RowCount)

        For i = 0 To DataGridView1.RowCount - 1
            For n1 = 0 To DataGridView3.RowCount - 1

                ' Dates are compared as text, so go_out dates, column 4 and zaiko_day must share
                ' one sortable format such as yyyy/MM/dd.
                If DataGridView1(0, i).Value = DataGridView3(0, n1).Value _
                    And DataGridView3(3, n1).Value >= DataGridView1(4, i).Value _
                    And DataGridView3(3, n1).Value <= zaiko_day Then
                    ' Str adds a leading space for positive numbers, which Trim removes before the
                    ' sum is stored back as text.
                    DataGridView1(2, i).Value = Trim(Str(Val(DataGridView1(2, i).Value) + Val(DataGridView3(2, n1).Value)))
                End If

            Next
            Form12.Label1.Text = "入庫計算: " & DataGridView1(1, i).Value
            Form12.ProgressBar1.Value += bar_count1
            Application.DoEvents()

        Next
        ' Sets the bar to exactly 6000 to take up the remainder lost to Fix in the two passes
        ' before.
        Form12.ProgressBar1.Value = 6000
        Application.DoEvents()
        ' Adds an unbound column, which becomes index 13 after the 13 columns already bound from
        ' zaiko.
        DataGridView1.Columns.Add(1, "fukyou")
        DataGridView1.Columns(13).HeaderText = "剤型"
        DataGridView1.Columns(13).Width = 55

        For i = 0 To DataGridView1.RowCount - 1
            ' Maps the code in column 8 to a dosage-form label; any code not listed becomes 他.
            If DataGridView1(8, i).Value = "1" Then
                DataGridView1(13, i).Value = "内服"
            ElseIf DataGridView1(8, i).Value = "3" Or DataGridView1(8, i).Value = "6" Then
                DataGridView1(13, i).Value = "外用"
            ElseIf DataGridView1(8, i).Value = "8" Then
                DataGridView1(13, i).Value = "歯科"
            ElseIf DataGridView1(8, i).Value = "4" Then
                DataGridView1(13, i).Value = "注射"
            ElseIf DataGridView1(8, i).Value = "7" Then
                DataGridView1(13, i).Value = "材料"
            ElseIf DataGridView1(8, i).Value = "9" Then
                DataGridView1(13, i).Value = "自費"
            ElseIf DataGridView1(8, i).Value = "99" Then
                DataGridView1(13, i).Value = "削除"
                ' Rows with code 99 are tinted pink; color_ck may later recolour rows that also
                ' have a date in column 7.
                DataGridView1.Rows.Item(i).DefaultCellStyle.BackColor = Color.LightPink
            Else
                DataGridView1(13, i).Value = "他"
            End If

        Next

        For i = 0 To DataGridView1.RowCount - 1
            ' Replaces column 9 with the classification that kubun finds in the CSV file, which is
            ' read again for every row.
            DataGridView1(9, i).Value = kubun(DataGridView1(0, i).Value)
            Form12.Label1.Text = "分類チェック: " & DataGridView1(1, i).Value
            Form12.ProgressBar1.Value += bar_count1
            Application.DoEvents()
        Next
        Form12.ProgressBar1.Value = 9000
        Application.DoEvents()
        Console.WriteLine(DataGridView1.Columns(13).DisplayIndex)
        DataGridView1.Columns(13).DisplayIndex = 0
        Form12.Text = "不良在庫計算中"
        'Progress Barのカウント設定
        Form12.ProgressBar1.Maximum = 3000
        Form12.ProgressBar1.Value = 0
        Application.DoEvents()
        bar_count2 = Fix(3000 / DataGridView1.RowCount)

        Dim i3 As Integer = 0
        Dim i4 As Integer = DataGridView1.RowCount
        ' i4 shrinks whenever a row is deleted, and i3 stays put then, because the next row moves
        ' up into position i3.
        While i3 < i4

            Form12.Label1.Text = "不良在庫確認: " & DataGridView1(1, i3).Value
            Form12.ProgressBar1.Value += bar_count2
            Application.DoEvents()

            Dim stmday As String = ""

            Dim dbczaiko As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
            Try
                Dim cmd9 As OleDbCommand = dbczaiko.CreateCommand()
                cmd9.CommandText = "SELECT RPPSTMHIST.stmday FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMPHY INNER JOIN RPPSTMINFO ON RPPSTMPHY.r_infocode = RPPSTMINFO.infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ?" & _
                " and RPPSTMHIST.stmday <= ?" & _
                " and Left(RPPSTMPHY.knpplus, 9) = ?" & _
                " ORDER BY RPPSTMHIST.stmday"
                cmd9.Parameters.AddWithValue("@stmday_from", If(zaiko_st_day, ""))
                cmd9.Parameters.AddWithValue("@stmday_to", If(zaiko_day, ""))
                cmd9.Parameters.AddWithValue("@knpplus", Convert.ToString(DataGridView1(0, i3).Value))

                dbczaiko.Open()
                ' Returns the first matching stmday, or Nothing when the item was not dispensed in
                ' the period.
                stmday = cmd9.ExecuteScalar()

            Catch ex As Exception
                ' A failed query is treated as no dispensing, so the row stays in the list.
                stmday = ""
            Finally
                dbczaiko.Close()
            End Try

            ' A dispensed item is not dead stock; deleting it through DefaultView removes it from
            ' the bound grid at the same index.
            If stmday <> "" Then
                CType(DataGridView1.DataSource, DataTable).DefaultView.Delete(i3)
                i4 = i4 - 1
            ElseIf zaiko_ck = 1 Then
                ' When the checkbox option is on, items with no stock left are removed as well.
                If Val(DataGridView1(2, i3).Value) <= 0 Then
                    CType(DataGridView1.DataSource, DataTable).DefaultView.Delete(i3)
                    i4 = i4 - 1
                Else

                    i3 = i3 + 1
                End If
            Else
                i3 = i3 + 1
            End If

        End While

        Form12.ProgressBar1.Value = 3000
        Application.DoEvents()
        Form12.Cursor = Cursors.Default
        Form12.Dispose()
        ' Clears the selection the grid puts on its first row, so that only search hits show as
        ' selected.
        If DataGridView1.RowCount > 0 Then DataGridView1.Rows.Item(0).Selected = False
        ' Runs after the deletions, so colours are applied only to the rows that remain.
        color_ck()
        TextBox1.Focus()

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If MsgBox("CSV出力しますか", MsgBoxStyle.YesNo, "CSV出力") = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            'csvファイルの存在チェック
            Dim csvFN = csv_filename
            ' Any existing file is deleted first, because the writers below open the file in
            ' append mode.
            If System.IO.File.Exists(csvFN) Then
                Console.WriteLine("ファイルが存在します")
                '既に存在する場合は削除する
                System.IO.File.Delete(csvFN)
            End If


            ' When the grid is empty, the old file is still gone and nothing is written or
            ' reported.
            If DataGridView1.RowCount > 0 Then

                Dim d1 As DateTime = DateTime.Now
                ' Encoding.Default writes the file in the system ANSI code page.
                Dim sw As New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)

                ' The first line holds Label1's period text and the creation time, and the second
                ' line holds the quoted column titles.
                sw.WriteLine("不良在庫一覧 " & Label1.Text & "(" & d1 & " 作成)")
                sw.WriteLine("""剤型"",""基金コード"",""薬品名"",""薬価"",""単位納入価"",""在庫数"",""単位"",""分類"",")
                sw.Close()
                Dim csv_genzai As String

                For d = 0 To DataGridView1.RowCount - 1
                    ' Every field is quoted and followed by a comma, in the same order as the
                    ' header line.
                    csv_genzai = """" & DataGridView1(13, d).Value & """" & "," & """" & DataGridView1(0, d).Value & """" & "," & """" & DataGridView1(1, d).Value & """" & "," & """" & DataGridView1(5, d).Value & """" & "," & """" & DataGridView1(6, d).Value & """" & "," & """" & DataGridView1(2, d).Value & """" & "," & """" & DataGridView1(3, d).Value & """" & "," & """" & DataGridView1(9, d).Value & """" & ","


                    ' A writer is opened and closed for each row, appending one line each time.
                    Dim sw2 As New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)

                    sw2.WriteLine(csv_genzai)
                    sw2.Close()
                Next

                MessageBox.Show("CSVファイル作成しました")
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        End If
    End Sub
    Private Sub CSVファイル出力フォルダToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVファイル出力フォルダToolStripMenuItem.Click
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim disp_folder As String = FolderBrowserDialog1.SelectedPath
            csv_folder = disp_folder
            MessageBox.Show(disp_folder & " が選択されました。")
            ' Saves the chosen folder under the same section and key that Form40_Load reads, so it
            ' is used next time.
            IniFileWrite("RPP_stock", "csv_folder", csv_folder, documentPath)
            ' The file name is rebuilt at once, so the next export in this session goes to the new
            ' folder.
            csv_filename = csv_folder & "\dead_stock(" & Format(Now, "yyyy年MM月dd日") & ").csv"

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Close raises FormClosing, so the confirmation prompt there still applies.
        Close()
    End Sub
    Private Sub Form40_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No keeps the form open; any other answer re-enables Form6.
        If MsgBox("画面を閉じますか？", MsgBoxStyle.YesNo, "在庫一覧表") = MsgBoxResult.No Then
            e.Cancel = True
        Else
            Form6.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Colours each row that has a date in column 7: pink when that date is before today, yellow
    ''' when it is today or later.
    ''' </summary>
    Private Sub color_ck()

        Dim n As Integer = 0
        Dim n1 As Integer = DataGridView1.RowCount
        While n < n1
            If Convert.ToString(DataGridView1(7, n).Value) <> "" Then
                ' Both sides are era-form strings such as R03/03/15, and H sorts before R, so a
                ' Heisei date always counts as earlier than a Reiwa one.
                If DataGridView1(7, n).Value < hizuke_h(Now) Then
                    DataGridView1.Rows.Item(n).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView1(7, n).Value >= hizuke_h(Now) Then
                    DataGridView1.Rows.Item(n).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
            n = n + 1

        End While
    End Sub
    ''' <summary>
    ''' Turns an era date back into a Western one; for example, H30/04/01 gives year 2008 + 30 − 20
    ''' = 2018, and R03 gives 2018 + 3 = 2021, followed by the /MM and /DD parts.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String

        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) + Mid(s, 4, 3) + Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) + Mid(s, 4, 3) + Mid(s, 7, 3)
        End If

    End Function
    ''' <summary>
    ''' Expects text that starts in yyyy/MM/dd form, such as Now converted under a Japanese locale.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String

        Dim convertyear As String
        ' And binds tighter than Or, so the test means May 2019 or later, or any year from 2020
        ' on.
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            ' For example, 2021/03/15 gives 2021 − 2019 + 1 = 3, which becomes R03/03/15.
            convertyear = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & convertyear & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            ' For example, 2018 gives 2018 − 2019 + 31 = 30, which becomes H30.
            convertyear = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & convertyear & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If


    End Function
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' A new search text starts again from the top row.
        If kensaku_moji <> TextBox1.Text Then kensaku_gyou = 0
        If TextBox1.Text <> "" Then
            kensaku_moji = TextBox1.Text
            Dim chk18 As String = ""
            ' Builds two versions of the text, one with hyphens and one with half-width long-vowel
            ' marks, so a name spelled either way matches.
            chk18 = Replace(TextBox1.Text, "ｰ", "-")
            Dim chk19 As String = ""
            chk19 = Replace(TextBox1.Text, "-", "ｰ")
            While kensaku_gyou < DataGridView1.RowCount


                If DataGridView1(1, kensaku_gyou).Value Like "*" & chk18 & "*" Or DataGridView1(1, kensaku_gyou).Value Like "*" & chk19 & "*" Then

                    DataGridView1.Rows(kensaku_gyou).Selected = True
                    DataGridView1.FirstDisplayedScrollingRowIndex = kensaku_gyou
                    ' Moves past the hit, so the next press continues below it.
                    kensaku_gyou = kensaku_gyou + 1
                    Exit While
                End If
                kensaku_gyou = kensaku_gyou + 1
            End While

            ' Reaching the end shows a notice and wraps the next search back to row 0.
            If kensaku_gyou = DataGridView1.RowCount Then
                MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou = 0
            End If
        End If
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Moves focus to the search button; the search itself does not run here.
            Button7.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Gives the total go_out amount for a code between s_day and e_day, or "0" when the query
    ''' fails.
    ''' </summary>
    Private Function tanasagaku(ByVal knpplus As String, ByVal s_day As String, ByVal e_day As String) As String

        '末日の抽出
        Dim dbczaiko As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd9 As OleDbCommand = dbczaiko.CreateCommand()
        cmd9.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
        cmd9.Parameters.AddWithValue("@knpplus", If(knpplus, ""))
        dbczaiko.Open()
        Dim zd As String = cmd9.ExecuteScalar()
        dbczaiko.Close()

        '出庫データの抽出
        Dim tun As String = "0"

        Dim dbc5 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Try
            Dim cmd5 As OleDbCommand = dbc5.CreateCommand()
            ' Val turns the text amounts into numbers inside Jet before SUM adds them up.
            cmd5.CommandText = "SELECT SUM(Val(amount)) FROM go_out WHERE knpplus = ? AND in_day >= ? AND in_day <= ?"
            cmd5.Parameters.AddWithValue("@knpplus", If(knpplus, ""))
            cmd5.Parameters.AddWithValue("@s_day", If(s_day, ""))
            cmd5.Parameters.AddWithValue("@e_day", If(e_day, ""))
            dbc5.Open()
            tun = cmd5.ExecuteScalar()

        Catch ex As Exception
            tun = "0"
        Finally
            dbc5.Close()
        End Try

        tanasagaku = tun


    End Function

    ''' <summary>
    ''' Scans the Shift-JIS file at Form6.dir_csv from its first line and returns field 13 of the
    ''' first line whose field 2, without quotes, equals the code; it returns "" when no line
    ''' matches.
    ''' </summary>
    Private Function kubun(ByVal knppus As String) As String

        Dim bunrui As String = ""
        Dim sr As New System.IO.StreamReader(Form6.dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Try
            Dim s1 As String = sr.ReadLine

            While IsNothing(s1) <> True

                ' A plain comma split, so each line needs at least 14 fields, or the indexing
                ' throws and the exception leaves the method after Finally closes the reader.
                Dim re As String() = s1.Split(",")
                Dim val2 As String = (re(2))
                val2 = val2.Replace("""", "")

                Dim val16 As String = (re(13))
                val16 = val16.Replace("""", "")

                If knppus = val2 Then
                    bunrui = val16

                    Exit While
                End If
                s1 = sr.ReadLine

            End While
        Finally
            sr.Close()
        End Try
        kubun = bunrui

    End Function
End Class
