' Shows the zaiko stock table in a grid and recalculates each item's stock as of a picked date. On
' load, the table is read from Form6.stock_mdb and bound to DataGridView1, and Label1 gets the
' MEDIS*.TXT path that sorts last. Button1 walks the rows and converts the picker date to the era
' text stored in the databases. For each row, total_sum combines the item's recorded amount, its
' go_out total since its z_day, and the dispensed total from Form6.dir_mdb. OleDb binds ?
' parameters by position, so AddWithValue order must follow the SQL.
Imports System.Data.OleDb

Public Class Form35
    Public stock_mdb As String = (My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb")
    Private Sub Form35_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fill opens and closes the connection itself, so no Open call is needed here.
        Dim con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command As OleDbCommand
        command = con.CreateCommand()
        Dim adapter As OleDbDataAdapter
        adapter = New OleDbDataAdapter(command)
        Dim source As DataTable
        source = New DataTable()

        command.CommandText = ("SELECT * FROM zaiko ORDER BY zaikei,yakname")
        adapter.Fill(source)
        ' Button1 reads column 0 of this binding as the item key and overwrites column 6 with the
        ' computed stock, so the zaiko column order matters.
        DataGridView1.DataSource = source
        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        source.Dispose()
        adapter.Dispose()
        command.Dispose()
        con.Dispose()

        yakhot_file()
    End Sub
    ''' <summary>
    ''' Turns an era date into a Western one by offset. An "H" prefix adds 1988 to the two-digit
    ''' year, and any other prefix adds 2018. For example, "R02/05/10" gives " 2020/05/10", with Str
    ''' leaving a leading space.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        '平成の実データを西暦の文字列に変換
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) + Mid(s, 4, 3) + Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) + Mid(s, 4, 3) + Mid(s, 7, 3)
        End If
    End Function
    ''' <summary>
    ''' Expects the year at positions 1-4, the month at 6-7 and the day at 9-10. From May 2019 on,
    ''' the year is the year minus 2018, padded to two digits, so "2020/03/15" becomes "R02/03/15".
    ''' Earlier dates use the year minus 1988, so "2019/04/30" becomes "H31/04/30". Because "H"
    ''' sorts before "R", Reiwa strings compare greater than Heisei ones.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim str_year As String
        If (Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5) Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            str_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & str_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            str_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & str_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If

    End Function
    ''' <summary>
    ''' Does the same era conversion for an eight-digit yyyyMMdd value, and "0" gives an empty
    ''' string. "20200515" becomes "R02/05/15", while "20190430", being below 20190501, becomes
    ''' "H31/04/30".
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        Dim str_year As String
        If s = "0" Then
            hizuke_h_h = ""
        Else
            If Val(s) >= 20190501 Then
                str_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & str_year & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            Else
                str_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & str_year & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            End If
        End If


    End Function
    ''' <summary>
    ''' Sums heft times days across the RPPSTM tables for records whose stmday lies from the item's
    ''' z_day through e_day. Items match on the first nine characters of RPPSTMPHY.knpplus. Dates
    ''' compare as text, so both bounds must be in the stored era form.
    ''' </summary>
    Private Function rppcal_sum(ByVal knpplus As String, ByVal e_day As String) As String
        ''パラメータはmdb内の表記
        Dim conx1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x1 As OleDbCommand
        command_x1 = conx1.CreateCommand()
        command_x1.CommandText = ("SELECT z_day FROM zaiko WHERE knpplus = ?")
        command_x1.Parameters.AddWithValue("knpplus", knpplus)
        Dim s_day As String
        s_day = ""
        conx1.Open()
        ' ExecuteScalar gives Nothing when no zaiko row matches, and If(s_day, "") then sends an
        ' empty start bound.
        s_day = CType(command_x1.ExecuteScalar(), String)
        conx1.Close()

        Dim sum_rpp2 As Decimal
        sum_rpp2 = 0
        Dim conx2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Try
            Dim command_x2 As OleDbCommand
            command_x2 = conx2.CreateCommand()
            command_x2.CommandText = ("SELECT SUM(Val(trim(RPPSTMPHY.heft))*Val(trim(RPPSTMINFO.days))) " & _
            "FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode " & _
            "= RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode " & _
            "WHERE RPPSTMHIST.stmday >=?" & " and RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?")
            ' These are added in the order of the ? marks: start, end, item key.
            command_x2.Parameters.AddWithValue("s_day", If(s_day, ""))
            command_x2.Parameters.AddWithValue("e_day", e_day)
            command_x2.Parameters.AddWithValue("knpplus", knpplus)
            conx2.Open()
            ' With no matching rows, SUM yields DBNull, the conversion throws, and the Catch turns
            ' this into 0; connection and SQL errors also come back as 0.
            sum_rpp2 = CType(command_x2.ExecuteScalar(), Decimal)
        Catch ex As Exception
            sum_rpp2 = 0
        Finally
            conx2.Close()
        End Try

        ' Str puts a leading space before non-negative numbers, which is why Button1 trims the
        ' result.
        Return Str(sum_rpp2)
    End Function
    ''' <summary>
    ''' Totals go_out.amount, stored as text and read with Val, for the item with in_day from its
    ''' z_day through e_day.
    ''' </summary>
    Private Function goout_sum(ByVal knpplus As String, ByVal e_day As String) As String
        ''パラメータはmdb内の表記
        Dim conx1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x1 As OleDbCommand
        command_x1 = conx1.CreateCommand()
        command_x1.CommandText = ("SELECT z_day FROM zaiko WHERE knpplus = ?")
        command_x1.Parameters.AddWithValue("knpplus", knpplus)
        Dim s_day As String
        s_day = ""
        conx1.Open()
        s_day = CType(command_x1.ExecuteScalar(), String)
        conx1.Close()

        Dim sum_goout2 As Decimal
        sum_goout2 = 0
        Dim conx2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Try
            Dim command_x2 As OleDbCommand
            command_x2 = conx2.CreateCommand()
            command_x2.CommandText = ("SELECT SUM(Val(trim(amount))) FROM go_out WHERE knpplus=? " & "AND in_day >=? AND in_day <=?")
            command_x2.Parameters.AddWithValue("knpplus", knpplus)
            command_x2.Parameters.AddWithValue("s_day", If(s_day, ""))
            command_x2.Parameters.AddWithValue("e_day", e_day)
            conx2.Open()
            sum_goout2 = CType(command_x2.ExecuteScalar(), Decimal)
        Catch ex As Exception
            sum_goout2 = 0
        Finally
            conx2.Close()
        End Try

        Return Str(sum_goout2)
    End Function
    ''' <summary>
    ''' Computes the stock at e_day as the zaiko amount plus the go_out total minus the dispensed
    ''' quantity, with both totals starting at the item's z_day. For example, amount "100", go_out
    ''' 30 and dispensed 45 give " 85".
    ''' </summary>
    Private Function total_sum(ByVal knpplus As String, ByVal e_day As String) As String
        ''パラメータはmdb内の表記
        Dim s_day As String
        s_day = ""
        Dim zaiko_amount As String
        zaiko_amount = ""
        Dim sum_goout2 As Decimal
        sum_goout2 = 0
        Dim sum_rpp_su As Decimal
        sum_rpp_su = 0

        Dim conx1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x1 As OleDbCommand
        command_x1 = conx1.CreateCommand()
        command_x1.CommandText = ("SELECT z_day FROM zaiko WHERE knpplus = ?")
        command_x1.Parameters.AddWithValue("knpplus", knpplus)
        conx1.Open()
        ' Only the two sum queries sit inside Try, so a failure in these lookups propagates to
        ' Button1.
        s_day = CType(command_x1.ExecuteScalar(), String)
        conx1.Close()
        Dim conx3 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x3 As OleDbCommand
        command_x3 = conx3.CreateCommand()
        command_x3.CommandText = ("SELECT amount FROM zaiko WHERE knpplus = ?")
        command_x3.Parameters.AddWithValue("knpplus", knpplus)
        conx3.Open()
        zaiko_amount = CType(command_x3.ExecuteScalar(), String)
        command_x3.Dispose()
        conx3.Close()

        Dim conx2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Try
            Dim command_x2 As OleDbCommand
            command_x2 = conx2.CreateCommand()
            command_x2.CommandText = ("SELECT SUM(Val(trim(amount))) FROM go_out WHERE knpplus=? " & "AND in_day >=? AND in_day <=?")
            command_x2.Parameters.AddWithValue("knpplus", knpplus)
            command_x2.Parameters.AddWithValue("s_day", If(s_day, ""))
            command_x2.Parameters.AddWithValue("e_day", e_day)
            conx2.Open()
            sum_goout2 = CType(command_x2.ExecuteScalar(), Decimal)
        Catch ex As Exception
            sum_goout2 = 0
        Finally
            conx2.Close()
        End Try

        Dim conx4 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Try
            Dim command_x4 As OleDbCommand
            command_x4 = conx4.CreateCommand()
            command_x4.CommandText = ("SELECT SUM(Val(trim(RPPSTMPHY.heft))*Val(trim(RPPSTMINFO.days))) " & _
            "FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode " & _
            "= RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode " & _
            "WHERE RPPSTMHIST.stmday >=?" & " and RPPSTMHIST.stmday <=?" & " and Left(RPPSTMPHY.knpplus, 9) =?")
            command_x4.Parameters.AddWithValue("s_day", If(s_day, ""))
            command_x4.Parameters.AddWithValue("e_day", e_day)
            command_x4.Parameters.AddWithValue("knpplus", knpplus)
            conx4.Open()
            sum_rpp_su = CType(command_x4.ExecuteScalar(), Decimal)
        Catch ex As Exception
            sum_rpp_su = 0
        Finally
            conx4.Close()
        End Try

        ' Val returns Double, which makes the whole expression Double, so CDec converts it back
        ' before Str.
        total_sum = Str(CDec(Val(zaiko_amount) + sum_goout2 - sum_rpp_su))

    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer
        ' Disabling the form blocks further clicks, while DoEvents lets the grid repaint between
        ' rows.
        Me.Enabled = False
        For i = 0 To DataGridView1.RowCount - 1
            ' The picker value is turned into text by the current culture, then into era form, and
            ' serves as the end bound. The trimmed result replaces column 6.
            DataGridView1(6, i).Value = Trim(total_sum(DataGridView1(0, i).Value, hizuke_h(DateTimePicker1.Value)))
            Application.DoEvents()
        Next
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns the item's z_day, the start bound for the sums, or Nothing when no zaiko row
    ''' matches.
    ''' </summary>
    Private Function z_day(ByVal knpplus As String) As String
        Dim conx1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x1 As OleDbCommand
        command_x1 = conx1.CreateCommand()
        command_x1.CommandText = ("SELECT z_day FROM zaiko WHERE knpplus = ?")
        command_x1.Parameters.AddWithValue("knpplus", knpplus)
        Dim s_day As String
        s_day = ""
        conx1.Open()
        s_day = CType(command_x1.ExecuteScalar(), String)
        command_x1.Dispose()
        conx1.Close()
        z_day = s_day
    End Function
    ''' <summary>
    ''' Returns the zaiko amount text for the item, or Nothing when the key is absent.
    ''' </summary>
    Private Function amount(ByVal knpplus As String) As String
        Dim conx1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim command_x1 As OleDbCommand
        command_x1 = conx1.CreateCommand()
        command_x1.CommandText = ("SELECT amount FROM zaiko WHERE knpplus = ?")
        command_x1.Parameters.AddWithValue("knpplus", knpplus)
        Dim zaiko_amount As String
        zaiko_amount = ""
        conx1.Open()
        zaiko_amount = CType(command_x1.ExecuteScalar(), String)
        command_x1.Dispose()
        conx1.Close()
        amount = zaiko_amount
    End Function
    ''' <summary>
    ''' Shows the MEDIS*.TXT path that sorts last under weltera_stock; the label stays unchanged when
    ''' none is found.
    ''' </summary>
    Private Sub yakhot_file()
        Dim str_path As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\"
        Dim ary_fiile As String() = IO.Directory.GetFiles(str_path, "*", IO.SearchOption.AllDirectories)
        Dim hittest As String()
        Dim i4 As Integer = 0
        '指定した拡張子ファイルを捜す
        For i As Integer = 0 To ary_fiile.Length - 1
            ' A path matches only when "MEDIS" follows right after weltera_stock\ and it ends in
            ' ".TXT".
            If ary_fiile(i) Like str_path & "MEDIS*.TXT" Then
                '該当したものの長さを１つ伸ばしてr条件に代入
                ReDim Preserve hittest(i4)
                ' i4 is both the hit count and the next free index, so ReDim Preserve grows the
                ' array by exactly one per match.
                hittest(i4) = ary_fiile(i)
                i4 += 1
            End If
        Next
        If hittest IsNot Nothing Then
            ' Array.Sort uses the default string comparer, so the last element is the path that
            ' compares greatest.
            Array.Sort(hittest)
            Label1.Text = hittest((hittest.Length - 1))
        End If
    End Sub
End Class
