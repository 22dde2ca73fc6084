' Builds a stock-on-hand list for a chosen stock date and lets the user filter it, search it and
' export it to CSV. On load it reads the item table from the stock database and subtracts
' quantities dispensed, found in a second database, between each item's start date (column 4) and
' the stock date. It then adds received quantities from go_out over the same range and labels each
' row's dosage form and class from b_class and an external CSV. Form12 shows progress through
' three passes on a 9000-step bar. The stock date comes from Form5, database and CSV paths from
' Form6, and the export folder from an INI file under Documents.
Imports System.Data.OleDb

Public Class Form11
    '環境設定ファイル Win32APIとして読込

    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This is the ANSI entry point. IniFileRead gives it a fixed buffer to fill with a
    ''' null-terminated value.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefValue As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Progress step per row for the dispensing pass, set to Fix(3000 / RowCount). With 1200 rows
    ''' each step is 2, so the pass adds 2400 rather than 3000.
    ''' </summary>
    Public bar_count As Single = 0
    ''' <summary>
    ''' Progress step per row, shared by the receiving pass and the class pass.
    ''' </summary>
    Public bar_count1 As Single = 0
    Public csv_folder As String = ""
    Public csv_filename As String
    Public genzai_gyo As Integer = 0
    ''' <summary>
    ''' Row index where the next search resumes. It is reset to 0 when the search text changes or
    ''' the last row is passed.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    ''' <summary>
    ''' Text of the previous search, used to tell a repeated search from a new one.
    ''' </summary>
    Public kensaku_moji As String = ""
    ''' <summary>
    ''' Stock date taken from Form5. It is the inclusive upper bound of both date ranges in
    ''' Form11_Load and appears in the header label.
    ''' </summary>
    Public zaiko_day As String = ""
    ''' <summary>
    ''' Path of the INI file, set in Form11_Load. The CSV export reads it and the folder menu writes
    ''' it.
    ''' </summary>
    Public documentPath As String

    ''' <summary>
    ''' The buffer is 255 spaces, so the API copies at most 254 characters plus a terminating null.
    ''' The result is the text before the first null: a stored "D:\out" comes back as "D:\out"
    ''' without the trailing spaces.
    ''' </summary>
    Function IniFileRead(ByVal SecName As String, ByVal KeyName As String, ByVal DefValue As String, ByVal Filename As String) As String
        'Iniファイルを読込
        '                   セクション名, キー名, 値が存在しなかった場合に返す値, iniファイル名
        Const sep = vbNullChar
        Dim Temp As String
        Dim UBLen As Integer
        Temp = Space(255)
        UBLen = Len(Temp)

        GetPrivateProfileString(SecName, KeyName, DefValue, Temp, UBLen, Filename)

        IniFileRead = Microsoft.VisualBasic.Left(Temp, InStr(Temp, sep) - 1)

    End Function
    ''' <summary>
    ''' Writes one key into the given section, creating the file, section or key as needed through
    ''' the Win32 profile API.
    ''' </summary>
    Sub IniFileWrite(ByVal SecName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String)
        'Iniファイルに書き込む()
        '                   セクション名,キー名,        書き込む内容,   iniファイル名
        WritePrivateProfileString(SecName, KeyName, Param, Filename)
    End Sub
    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement below is skipped and loading continues, including errors raised
        ' inside the helper methods it calls.
        On Error Resume Next
        ' The stock date must be copied before Form5 is disposed on the next line.
        zaiko_day = Form5.zaiko_day
        Form5.Dispose()
        Label1.Text = "在庫日：" & zaiko_day & "終日"
        Dim position_x As Integer = 0
        ' Centres the label horizontally. A form 800 wide and a label 300 wide give x = 250.
        position_x = Fix((Me.Size.Width - Label1.Width) / 2)
        Label1.Location = New Point(position_x, 14)

        Form12.Show()
        Form12.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' Three passes of up to 3000 steps each. Truncated per-row steps leave a remainder that
        ' the final assignment of 9000 makes up.
        Form12.ProgressBar1.Maximum = 9000
        Form12.ProgressBar1.Value = 0

        documentPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\weltera_stock\stock.ini"

        Dim cn_cs As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm_cs As OleDbCommand = cn_cs.CreateCommand
        Dim da_cs As New OleDb.OleDbDataAdapter(cm_cs)
        Dim dt_cs As New DataTable

        ' The class table, column 0 an id and column 1 a name, feeds the combo box, no_bunrui_name
        ' and the class filter.
        cm_cs.CommandText = "SELECT * FROM b_class"
        da_cs.Fill(dt_cs)
        DataGridView5.DataSource = dt_cs
        DataGridView5.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt_cs.Dispose()
        da_cs.Dispose()
        cm_cs.Dispose()
        cn_cs.Dispose()

        ' Combo order is -ALL-, then the listed-drug entry, then one class per DataGridView5 row
        ' in the same order, then 削除. ComboBox1_SelectedValueChanged relies on this offset of 2.
        ComboBox1.Items.Add("-ALL-")
        ComboBox1.Items.Add("薬価収載医薬品")
        '分類名追加
        For i As Integer = 0 To DataGridView5.RowCount - 1
            ComboBox1.Items.Add(DataGridView5.Item(1, i).Value)
        Next
        ComboBox1.Items.Add("削除")

        ComboBox1.SelectedIndex = 0

        Dim cn1 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm1 As OleDbCommand = cn1.CreateCommand
        Dim da1 As New OleDb.OleDbDataAdapter(cm1)
        Dim dt1 As New DataTable

        ' Rows sort numerically by form code, then by name.
        cm1.CommandText = "SELECT * FROM zaiko ORDER BY CInt(zaikei),yakname"
        da1.Fill(dt1)
        ' The unbound text column is appended last, becoming column 13, and receives the
        ' dosage-form label later.
        dt1.Columns.Add("fukyou")
        DataGridView1.DataSource = dt1

        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt1.Dispose()
        da1.Dispose()
        cm1.Dispose()
        cn1.Dispose()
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
        ' DisplayIndex changes only the on-screen order; Columns(n) and Item(n, row) indices used
        ' elsewhere stay as loaded.
        DataGridView1.Columns(5).DisplayIndex = 2
        Console.WriteLine(DataGridView1.Columns(6).DisplayIndex)
        DataGridView1.Columns(6).DisplayIndex = 3

        'データベース
        Dim cn3 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm3 As OleDbCommand = cn3.CreateCommand
        Dim da3 As New OleDb.OleDbDataAdapter(cm3)
        Dim dt3 As New DataTable

        cm3.CommandText = "SELECT * FROM go_out"
        da3.Fill(dt3)
        DataGridView3.DataSource = dt3
        DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        dt3.Dispose()
        da3.Dispose()
        cm3.Dispose()
        cn3.Dispose()

        '数量更新
        bar_count = Fix(3000 / DataGridView1.RowCount)
        For q As Integer = 0 To DataGridView1.RowCount - 1
            ' Rows with no start date in column 4 skip the dispensing query. Their stock is
            ' reduced by nothing.
            If DataGridView1.Item(4, q).Value <> "" Then
                Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
                Dim cm As OleDbCommand = cn.CreateCommand
                Dim da As New OleDb.OleDbDataAdapter(cm)
                Dim dt As New DataTable
                ' OleDb binds ? markers by position, so the parameters must be added as start
                ' date, stock date, item code. Their names are ignored. The item code is matched
                ' against the first nine characters of knpplus.
                cm.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days, RPPSTMBYOIN.分割指示回数 FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >=?" & " and RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?" & " ORDER BY RPPSTMHIST.stmday"
                ' Appending "" turns a null cell into an empty string for the parameter.
                cm.Parameters.AddWithValue("@s_day", DataGridView1.Item(4, q).Value & "")
                cm.Parameters.AddWithValue("@e_day", zaiko_day & "")
                cm.Parameters.AddWithValue("@knpplus", DataGridView1.Item(0, q).Value & "")
                da.Fill(dt)
                ' DataGridView2 serves as a scratch grid for this item's rows. Its columns follow
                ' the SELECT list, so column 3 is heft and column 5 is days.
                DataGridView2.DataSource = dt
                DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                dt.Dispose()
                da.Dispose()
                cm.Dispose()
                cn.Dispose()
                Dim gokei As Decimal = 0
                For i As Integer = 0 To DataGridView2.RowCount - 1
                    ' Each dispensing line contributes heft × days, rounded to two places. Lines
                    ' of 1.5 × 7 and 2 × 5 total 20.5, so a stock of 100 becomes 79.5.
                    gokei = gokei + Math.Round((Val(DataGridView2.Item(3, i).Value) * CDbl(DataGridView2.Item(5, i).Value)), 2)
                Next
                DataGridView1.Rows(q).Cells.Item(2).Value = Val(DataGridView1.Rows(q).Cells.Item(2).Value) - gokei
            End If
            Form12.Label1.Text = "出庫計算: " & DataGridView1.Item(1, q).Value
            Form12.ProgressBar1.Value = Form12.ProgressBar1.Value + bar_count
            Application.DoEvents()
        Next

        bar_count1 = Fix(3000 / DataGridView1.RowCount)
        For q As Integer = 0 To DataGridView1.RowCount - 1
            For r As Integer = 0 To DataGridView3.RowCount - 1
                ' A go_out row counts when its column 0 matches the item code and its column 3
                ' date lies within the inclusive range from the row's start date to the stock
                ' date. Its column 2 amount is then added.
                If DataGridView1.Item(0, q).Value = DataGridView3.Item(0, r).Value And DataGridView3.Item(3, r).Value >= DataGridView1.Item(4, q).Value And DataGridView3.Item(3, r).Value <= zaiko_day Then
                    ' Str puts a leading space before non-negative numbers and Trim removes it.
                    ' Thus 79.5 + 20 becomes " 99.5", which is stored as "99.5".
                    DataGridView1.Rows(q).Cells.Item(2).Value = Trim(Str(Val(DataGridView1.Rows(q).Cells.Item(2).Value) + Val(DataGridView3.Rows(r).Cells.Item(2).Value)))
                End If
            Next
            Form12.Label1.Text = "入庫計算: " & DataGridView1.Item(1, q).Value
            Form12.ProgressBar1.Value = Form12.ProgressBar1.Value + bar_count1
            Application.DoEvents()
        Next
        '数量更新ここまで

        '分類チェック
        ' fukyou, added to the table before it was bound, is column 13, which every later
        ' reference to column 13 relies on.
        DataGridView1.Columns(13).HeaderText = "剤型"
        DataGridView1.Columns(13).Width = 55

        ' Fixed column 8 codes map to fixed labels, and code 99 also tints the row. Any other code
        ' is looked up by id in b_class, and an unmatched code becomes 他.
        For w As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Item(8, w).Value = "1" Then
                DataGridView1.Item(13, w).Value = "内服"
            ElseIf DataGridView1.Item(8, w).Value = "3" Or DataGridView1.Item(8, w).Value = "6" Then
                DataGridView1.Item(13, w).Value = "外用"
            ElseIf DataGridView1.Item(8, w).Value = "8" Then
                DataGridView1.Item(13, w).Value = "歯科"
            ElseIf DataGridView1.Item(8, w).Value = "4" Then
                DataGridView1.Item(13, w).Value = "注射"
            ElseIf DataGridView1.Item(8, w).Value = "7" Then
                DataGridView1.Item(13, w).Value = "材料"
            ElseIf DataGridView1.Item(8, w).Value = "9" Then
                DataGridView1.Item(13, w).Value = "自費"
            ElseIf DataGridView1.Item(8, w).Value = "99" Then
                DataGridView1.Item(13, w).Value = "削除"
                DataGridView1.Rows(w).DefaultCellStyle.BackColor = Color.LightPink
            ElseIf no_bunrui_name(Trim(DataGridView1.Item(8, w).Value)) <> "" Then
                DataGridView1.Item(13, w).Value = no_bunrui_name((DataGridView1.Item(8, w).Value))
            Else
                DataGridView1.Item(13, w).Value = "他"
            End If
        Next

        For q As Integer = 0 To DataGridView1.RowCount - 1
            ' Column 9 is overwritten with the class found in the external CSV, or "" when the
            ' code is not listed there.
            DataGridView1.Item(9, q).Value = kubun(DataGridView1.Item(0, q).Value)
            Form12.Label1.Text = "分類チェック: " & DataGridView1.Item(1, q).Value
            Form12.ProgressBar1.Value = Form12.ProgressBar1.Value + bar_count1
            Application.DoEvents()
        Next

        ' Fills the bar completely, since the truncated per-row steps seldom reach 9000 exactly.
        Form12.ProgressBar1.Value = 9000
        Application.DoEvents()
        Form12.Dispose()

        Console.WriteLine(DataGridView1.Columns(13).DisplayIndex)
        ' Shows the dosage-form column first on screen.
        DataGridView1.Columns(13).DisplayIndex = 0
        Form12.Cursor = Cursors.Default

        If DataGridView1.RowCount > 0 Then
            ' Clears the initial selection of row 0 so the first row shows no selection highlight.
            DataGridView1.Rows.Item(0).Selected = False
        End If
        ' Colouring runs last so that it overrides the pink set for code 99 wherever column 7
        ' holds a date.
        color_ck()

        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If MsgBox("CSV出力しますか", MsgBoxStyle.YesNo, "CSV出力") = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' An empty or missing INI value falls back to the desktop. The file name carries the
            ' current combo text and today's date.
            csv_folder = IniFileRead("RPP_stock", "csv_folder", "", documentPath)
            If csv_folder <> "" Then
                csv_filename = csv_folder + "\stock(" & ComboBox1.Text & "," + Format(Now, "yyyy年MM月dd日") + ").csv"
            ElseIf csv_folder = "" Then
                csv_filename = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) + "\stock(" & ComboBox1.Text & "," + Format(Now, "yyyy年MM月dd日") + ").csv"
            End If
            Dim str_filename As String = csv_filename
            If (System.IO.File.Exists(str_filename) = True) Then
                Console.WriteLine("ファイルが存在します")
                ' The rows below are appended, so a same-named file from earlier is removed first
                ' to start fresh.
                System.IO.File.Delete(str_filename)
            End If
            ' With no rows nothing is written and no message is shown. Only the rows the current
            ' filter leaves in the grid are exported.
            If DataGridView1.RowCount > 0 Then
                Dim dt_tp As DateTime = DateTime.Now
                ' Encoding.Default writes in the system ANSI code page. Each later row reopens the
                ' file in append mode.
                Dim sw_tp As New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)
                sw_tp.WriteLine(Label1.Text & " (" & dt_tp & " 作成)")
                sw_tp.WriteLine("""剤型"",""基金コード"",""薬品名"",""薬価"",""単位納入価"",""在庫数"",""単位"",""分類"",")
                sw_tp.Close()

                Dim str_tp As String
                For p As Integer = 0 To DataGridView1.RowCount - 1
                    ' Fields follow the header order: form, code, name, price, unit cost, stock,
                    ' unit, class. Each value is wrapped in quotes and followed by a comma.
                    str_tp = """" & DataGridView1.Item(13, p).Value & """" & "," & """" & DataGridView1.Item(0, p).Value & """" & "," & """" & DataGridView1.Item(1, p).Value & """" & "," & """" & DataGridView1.Item(5, p).Value & """" & "," & """" & DataGridView1.Item(6, p).Value & """" & "," & """" & DataGridView1.Item(2, p).Value & """" & "," & """" & DataGridView1.Item(3, p).Value & """" & "," & """" & DataGridView1.Item(9, p).Value & """" & ","
                    Dim sw_tp1 As New System.IO.StreamWriter(csv_filename, True, System.Text.Encoding.Default)
                    sw_tp1.WriteLine(str_tp)
                    sw_tp1.Close()
                Next
                MessageBox.Show("CSVファイル作成しました")
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        End If
    End Sub
    ''' <summary>
    ''' The chosen folder is stored in the INI file so it persists across sessions.
    ''' </summary>
    Private Sub CSVファイル出力フォルダToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVファイル出力フォルダToolStripMenuItem.Click

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ' 選択されたフォルダ名を取得する
            Dim strFolderName As String = FolderBrowserDialog1.SelectedPath
            'CSV出力フォルダに設定する
            csv_folder = strFolderName
            ' 選択されたフォルダ名をメッセージボックスに表示する
            MessageBox.Show(strFolderName + " が選択されました。")
            IniFileWrite("RPP_stock", "csv_folder", csv_folder, documentPath)
            ' Button2_Click recomputes csv_filename, including the combo text, before every
            ' export, so it replaces this value.
            csv_filename = csv_folder + "\stock(" + Format(Now, "yyyy年MM月dd日") + ").csv"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Form11_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels every close, including one from Button1. Form6 is re-enabled only
        ' on a confirmed close.
        If (MsgBox("画面を閉じますか？", MsgBoxStyle.YesNo, "在庫一覧表")) = MsgBoxResult.No Then
            e.Cancel = True
        Else
            Form6.Enabled = True

        End If

    End Sub
    Private Sub color_ck()
        '有効期限チェック
        For q As Integer = 0 To DataGridView1.RowCount - 1
            ' Column 7 holds era-style dates such as "R06/05/10" and is compared as text with
            ' today's date in the same form. Earlier dates turn pink and others turn yellow. As
            ' "H" sorts before "R", every Heisei date counts as past once today is in Reiwa.
            If Convert.ToString(DataGridView1.Item(7, q).Value) <> "" Then
                If (DataGridView1.Item(7, q).Value) < hizuke_h(Now) Then
                    DataGridView1.Rows(q).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf (DataGridView1.Item(7, q).Value) >= hizuke_h(Now) Then
                    DataGridView1.Rows(q).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts "Hyy/mm/dd" to yy + 1988 and any other prefix to yy + 2018. "H30/04/01" gives "
    ''' 2018/04/01", with Str adding the leading space.
    ''' </summary>
    Private Function hizuke(s As String) As String
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) + Mid(s, 4, 3) + Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) + Mid(s, 4, 3) + Mid(s, 7, 3)
        End If
    End Function
    ''' <summary>
    ''' Expects a text date laid out as yyyy/MM/dd, as Now converts to in the current culture.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim gen As String
        Dim nen As String
        ' And binds tighter than Or, so the test is May 2019 or later within 2019, or any year
        ' from 2020. "2024/05/10" gives R06/05/10, and "2019/04/30" gives H31/04/30.
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            nen = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            gen = "R" + nen + "/" + Mid(s, 6, 2) + "/" + Mid(s, 9, 2)
        Else
            nen = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            gen = "H" + nen + "/" + Mid(s, 6, 2) + "/" + Mid(s, 9, 2)
        End If
        hizuke_h = gen
    End Function

    Private Sub Button7_Click(sender As Object, e As System.EventArgs) Handles Button7.Click
        ' A changed search text restarts the scan from row 0, while the same text continues after
        ' the last hit.
        If kensaku_moji <> TextBox1.Text Then
            kensaku_gyou = 0
        End If
        If TextBox1.Text <> "" Then
            kensaku_moji = TextBox1.Text
            Dim strmae As String = ""
            ' Two patterns are built, one with "ｰ" turned into "-" and one the reverse, so a name
            ' matches whichever of the two marks it uses.
            strmae = Replace(TextBox1.Text, "ｰ", "-")
            Dim strato As String = ""
            strato = Replace(TextBox1.Text, "-", "ｰ")
            Do While kensaku_gyou < DataGridView1.RowCount
                ' Like treats *, ?, #, and [ in the typed text as pattern characters rather than
                ' literals.
                If DataGridView1.Item(1, kensaku_gyou).Value Like "*" & strmae & "*" Or DataGridView1.Item(1, kensaku_gyou).Value Like "*" & strato & "*" Then
                    DataGridView1.Rows.Item(kensaku_gyou).Selected = True
                    DataGridView1.FirstDisplayedScrollingRowIndex = kensaku_gyou
                    ' Resumes after the hit. With matches at rows 3 and 10, clicks select 3, then
                    ' 10, and a third click reaches the end, shows the message and wraps to 0.
                    kensaku_gyou = kensaku_gyou + 1
                    Exit Do
                Else
                    kensaku_gyou = kensaku_gyou + 1
                End If
            Loop
            ' A hit on the last row also leaves the index at RowCount, so the end-of-list message
            ' appears right after that hit.
            If kensaku_gyou = DataGridView1.RowCount Then
                MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "薬品検索")
                kensaku_gyou = 0
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            ' Enter only moves focus to the search button. Pressing Enter again or clicking it
            ' runs the search.
            Button7.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Returns the summed amount from go_out for one item over an inclusive date range as text. Any
    ''' exception gives "0".
    ''' </summary>
    Private Function tanasagaku(knpplus As String, s_day As String, e_day As String) As String
        Dim on_nyuka_day As String
        Dim cn1 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cm1 As OleDbCommand = cn1.CreateCommand
        cm1.CommandText = "SELECT z_day FROM zaiko WHERE knpplus = ?"
        cm1.Parameters.AddWithValue("@knpplus", knpplus & "")
        cn1.Open()
        on_nyuka_day = cm1.ExecuteScalar()
        cn1.Close()
        tanasagaku = "0"
        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Try
            Dim cm As OleDbCommand = cn.CreateCommand()
            cm.CommandText = "SELECT SUM(Val(amount)) FROM go_out WHERE knpplus=?" & _
                             " AND in_day>=?" & _
                             " AND in_day<=?"
            cm.Parameters.AddWithValue("@knpplus", knpplus & "")
            cm.Parameters.AddWithValue("@s_day", s_day & "")
            cm.Parameters.AddWithValue("@e_day", e_day & "")
            cn.Open()
            tanasagaku = cm.ExecuteScalar()
        Catch ex As Exception
            tanasagaku = "0"
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Scans the CSV at Form6.dir_csv from the top on every call. It returns field 13 of the first
    ''' line whose field 2, with quotes stripped, equals the code, or "" when none matches. Commas
    ''' inside quoted fields are not handled, so such lines split wrongly. A line with fewer than 14
    ''' fields throws, and Finally still closes the reader.
    ''' </summary>
    Private Function kubun(knppus As String) As String
        Dim csv_data_kub As String = ""
        Dim knppus_tp As String
        Dim stValue_tp As String
        kubun = ""
        Dim read_csv1 As New System.IO.StreamReader(Form6.dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Try
            csv_data_kub = read_csv1.ReadLine

            While IsNothing(csv_data_kub) = False
                Dim csv_fields() As String = csv_data_kub.Split(","c)
                knppus_tp = csv_fields(2)
                knppus_tp = knppus_tp.Replace("""", "")
                stValue_tp = csv_fields(13)
                stValue_tp = stValue_tp.Replace("""", "")

                If knppus = knppus_tp Then
                    kubun = stValue_tp
                    Exit While

                Else
                    csv_data_kub = read_csv1.ReadLine

                End If

            End While
        Finally
            read_csv1.Close()
        End Try
    End Function
    ''' <summary>
    ''' Linear lookup over b_class. It returns the name of the first row whose id equals the given
    ''' value, or "" when none does.
    ''' </summary>
    Private Function no_bunrui_name(id As String) As String
        no_bunrui_name = ""
        For q As Integer = 0 To DataGridView5.RowCount - 1
            If DataGridView5.Item(0, q).Value = id Then
                no_bunrui_name = DataGridView5.Item(1, q).Value
                Exit For
            End If
        Next
    End Function


    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        ' Filtering the bound table's DefaultView changes which rows DataGridView1 shows, and so
        ' which rows the CSV export writes.
        Dim dry As DataView = CType(DataGridView1.DataSource, DataTable).DefaultView
        If ComboBox1.Text = "-ALL-" Then
            dry.RowFilter = ""
        ElseIf ComboBox1.Text = "薬価収載医薬品" Then
            dry.RowFilter = "zaikei <" & 9
        ElseIf ComboBox1.Text = "削除" Then
            dry.RowFilter = "zaikei ='99'"
        Else
            ' Class entries start at combo index 2, so SelectedIndex 3 filters on the id in
            ' DataGridView5 row 1.
            dry.RowFilter = "zaikei ='" & DataGridView5.Item(0, ComboBox1.SelectedIndex - 2).Value & "'"
        End If

    End Sub

End Class
