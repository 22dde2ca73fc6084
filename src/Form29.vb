' Lists the drugs stored in the sinki table of the stock database that Form6 points at, and fills
' each row's stock column with a dispensed total from the receipt database. Load binds the grid,
' reads an update day from the kousin table, then calls shuko_keisan once per row. shuko_keisan
' sums heft times days from a joined query run through DataGridView4. color_ck then shades rows
' that carry a transition-measure date, comparing it with today's date in era form. Closing the
' form by any route runs Form6.sinki_yak_ck and re-enables Form6.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO


Public Class Form29
    ''' <summary>
    ''' Receipt database read by shuko_keisan, set in Load.
    ''' </summary>
    Public dir_mdb As String
    ''' <summary>
    ''' This form's own stock database path, used only for the kousin lookup; the sinki table itself
    ''' is read from Form6.stock_mdb.
    ''' </summary>
    Public stock_mdb As String
    Public yakhot_mdb As String
    Public bar_count As Integer = 0
    Public bar_count1 As Integer = 0
    Public kansei_ck As Integer = 0
    ''' <summary>
    ''' Set to 1 by db_amount_ck when a stock cell fails to parse; nothing here resets it to 0.
    ''' </summary>
    Public amount_ck As Integer = 0
    ''' <summary>
    ''' Shift-JIS drug master CSV scanned by zaikei and limit_k.
    ''' </summary>
    Public dir_csv As String
    Private Sub Form29_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failure below, such as a missing database or a grid with fewer than nine columns, is
        ' skipped silently and execution continues with the next statement.
        On Error Resume Next
        dir_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\recept.mdb"
        yakhot_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\rpp_stock\yakhot.mdb"
        dir_csv = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\医薬品マスター.csv"
        stock_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\weltera_stock\stock.mdb"
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd As OleDbCommand = cn.CreateCommand()
        Dim da As OleDbDataAdapter = New OleDbDataAdapter(cmd)
        Dim dt As DataTable = New DataTable
        cmd.CommandText = "SELECT * FROM sinki ORDER BY yakname"
        da.Fill(dt)
        DataGridView3.DataSource = dt
        DataGridView3.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        dt.Dispose()
        da.Dispose()
        cmd.Dispose()
        cn.Dispose()

        ' Column indexes assume the sinki table's field order: 0 code, 1 name, 2 stock, 3 unit, 5
        ' price, 7 transition date.
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(6).Visible = False
        DataGridView3.Columns(8).Visible = False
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
        DataGridView3.Columns(7).HeaderText = "経過措置"
        DataGridView3.Columns(7).Width = 80

        Dim kou_day As String = ""
        Dim cn1 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim cmd1 As OleDbCommand = cn1.CreateCommand()
        ' The update day read here becomes the lower date bound of every shuko_keisan query.
        cmd1.CommandText = "SELECT kousin_day FROM kousin WHERE number = '1'"
        cn1.Open()
        kou_day = cmd1.ExecuteScalar
        cn1.Close()
        For i As Integer = 0 To DataGridView3.RowCount - 1
            ' The dispensed total is negated, so a row with 28 units dispensed since the update
            ' day shows -28.
            DataGridView3.Item(2, i).Value = -shuko_keisan(DataGridView3.Item(0, i).Value, kou_day)
        Next

        ' Shading runs after the stock column is filled, so both see the same rows.
        Call color_ck()
        If DataGridView3.RowCount > 0 Then
            ' Clears the default selection of the first row so that double-click or Button3 only
            ' acts on a row the user picks.
            DataGridView3.Rows(0).Selected = False
        End If

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MsgBox("確認しましたか？", MsgBoxStyle.YesNo, "新規登録薬品") = MsgBoxResult.Yes Then
            Dim cn2 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim cmd2 As OleDbCommand = cn2.CreateCommand()
            cn2.Open()
            Dim com2 As String = ""
            ' Removes every row of sinki once the user confirms the list was checked; the
            ' connection is closed even if the delete throws.
            com2 = "DELETE FROM sinki"
            cmd2.CommandText = com2
            Try
                cmd2.ExecuteNonQuery()
            Finally
                cn2.Close()
            End Try
            For j As Integer = 0 To DataGridView3.RowCount - 1
                ' Always removes index 0, because each removal shifts the remaining rows up.
                DataGridView3.Rows.RemoveAt(0)
            Next
            Me.Close()
        End If
    End Sub
    Private Function hizuke(ByVal s As String) As String
        ' Converts an era date such as "H30/04/01" to western form: H maps yy to 1988+yy, giving "
        ' 2018/04/01" with Str's leading space; any other prefix maps to 2018+yy, so "R03" gives
        ' 2021.
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
    End Function
    Private Function hizuke_h(ByVal s As String) As String
        Dim ww As String
        ' Expects "yyyy/MM/dd…" text and returns the same date with an era prefix. From 2019/05
        ' onward it uses R, so "2021/03/15" gives "R03/03/15". Earlier dates use H, so
        ' "2019/04/30" gives "H31/04/30".
        If (Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5) Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            ww = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & ww & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            ww = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & ww & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
    End Function
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim ww As String
        ' Takes an eight-digit yyyymmdd string; "0" means no date and yields "". Otherwise,
        ' "20200101" gives "R02/01/01" and "20180315" gives "H30/03/15".
        If s = "0" Then
            hizuke_h_h = ""
        Else
            If Val(s) >= 20190501 Then
                ww = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & ww & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            Else
                ww = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & ww & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            End If
        End If
    End Function
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Form29_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Form6.sinki_yak_ck()
        Form6.Enabled = True
    End Sub
    Private Sub DataGridView3_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView3.DoubleClick
        If DataGridView3.SelectedCells.Count > 0 Then
            Me.Enabled = False
            Form7.Show()
        End If
    End Sub
    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView3.EditingControlShowing
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim tb As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
            ' The text box editing control is reused across cells, so the handler is removed first
            ' to avoid stacking it; it is re-added only for the stock column (index 2).
            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress

            If dgv.CurrentCell.OwningColumn.Index = 2 Then
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If
        End If
    End Sub
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Lets through digits, backspace, '.' and '-'; any other key beeps and is discarded,
        ' though pasted text is not filtered.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack And Not e.KeyChar = "."c And Not e.KeyChar = "-"c Then
            Beep()
            e.Handled = True
        End If
    End Sub
    Private Function zaikei(ByVal k_number As String) As String
        zaikei = ""
        ' Reads the whole CSV on each call, matching field 2 (quotes stripped) against the code
        ' and returning field 27. Every line up to the match needs at least 28 fields, or the
        ' indexing throws. A missing or empty result becomes "9".
        Dim sr As New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))
        Dim line As String
        line = sr.ReadLine()
        Do While IsNothing(line) = False

            Dim s As String() = line.Split(CChar(","))
            Dim s1 As String = s(2)
            s1 = s1.Replace("""", "")
            Dim s2 As String = s(27)
            s2 = s2.Replace("""", "")
            If k_number = s1 Then
                zaikei = s2
                Exit Do
            End If
            line = sr.ReadLine()
        Loop
        sr.Close()
        If zaikei = "" Then
            zaikei = "9"
        End If

    End Function
    Private Function limit_k(ByVal limit As String) As String
        ' Same scan as zaikei but returns field 33. A value of "0" and a code that is not found
        ' both yield "".
        limit_k = ""
        Dim sr As New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))
        Dim line As String
        line = sr.ReadLine()
        Do While IsNothing(line) = False

            Dim s As String() = line.Split(CChar(","))
            Dim s1 As String = s(2)
            s1 = s1.Replace("""", "")
            Dim s2 As String = s(33)
            s2 = s2.Replace("""", "")
            If limit = s1 Then
                limit_k = s2
                If limit_k <> "0" Then
                    Exit Do
                Else
                    limit_k = ""
                    Exit Do
                End If
            End If
            line = sr.ReadLine()
        Loop
        sr.Close()
    End Function

    Private Sub color_ck()

        For i As Integer = 0 To DataGridView3.RowCount - 1
            ' Only rows with a transition date are shaded: pink when the stored text sorts before
            ' today's era date, yellow otherwise. The comparison is textual, so the stored value
            ' must use the same "R03/03/15" style.
            If Convert.ToString(DataGridView3.Item(7, i).Value) <> "" Then
                If DataGridView3.Item(7, i).Value < hizuke_h(CStr(Now)) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3.Item(7, i).Value >= hizuke_h(CStr(Now)) Then
                    DataGridView3.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub
    Private Sub db_amount_ck()

        For i As Integer = 0 To DataGridView3.RowCount - 1
            Dim ww As Decimal
            If DataGridView3.Item(2, i).Value <> "" Then
                ' Stops at the first non-numeric stock cell: it selects and scrolls to that row,
                ' shows the message and sets amount_ck so callers can abort.
                If Decimal.TryParse(DataGridView3.Item(2, i).Value, ww) = False Then
                    DataGridView3.Rows(i).Selected = True
                    DataGridView3.FirstDisplayedScrollingRowIndex = i
                    MessageBox.Show("数値以外は入力できません。")
                    amount_ck = 1
                    Exit Sub
                End If
            End If
        Next
    End Sub
    Private Function shuko_keisan(ByVal knpplus As String, ByVal h_day As String) As String
        Dim cn3 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        Dim cmd3 As OleDbCommand = cn3.CreateCommand()
        Dim da3 As OleDbDataAdapter = New OleDbDataAdapter(cmd3)
        Dim dt3 As DataTable = New DataTable
        ' OleDb binds '?' placeholders by position, so h_day must be added before knpplus. The
        ' first nine characters of knpplus are matched against the code.
        cmd3.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >= ? and Left(RPPSTMPHY.knpplus, 9) = ? ORDER BY RPPSTMHIST.stmday"
        cmd3.Parameters.AddWithValue("@h_day", If(h_day, ""))
        cmd3.Parameters.AddWithValue("@knpplus", If(knpplus, ""))
        da3.Fill(dt3)
        ' DataGridView4 holds the result rows, and the sum below reads from that grid rather than
        ' from the table.
        DataGridView4.DataSource = dt3
        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dt3.Dispose()
        da3.Dispose()
        cmd3.Dispose()
        cn3.Dispose()

        Dim zaikei As Decimal = 0.0
        For ii As Integer = 0 To DataGridView4.RowCount - 1
            ' Adds heft times days for each prescription row. For example, 2 × 7 plus 1 × 14 gives
            ' 28, and Str returns " 28".
            zaikei = zaikei + Val(DataGridView4.Item(3, ii).Value) * Val(DataGridView4.Item(5, ii).Value)
        Next

        Return Str(zaikei)

    End Function
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Same action as double-clicking the grid: this form is disabled while Form7 is shown.
        If DataGridView3.SelectedCells.Count > 0 Then
            Me.Enabled = False
            Form7.Show()
        End If
    End Sub
End Class
