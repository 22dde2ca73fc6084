' Records incoming stock for full packages. A scanned JAN code is looked up first in the yakhot
' table of the Access database at Form6.stock_mdb, then in the newest MEDIS*.TXT list, whose fund
' code then finds a price and limit in the master CSV; an unknown code disables this form and
' opens Form16. Button2 validates the boxes and appends one row to DataGridView3 at index
' db3_count, a counter that every add, delete and clear keeps equal to the row count. Button4
' writes each grid row to go_out and all_go_out, first inserting zaiko and tana rows for fund
' codes that zaiko lacks. The j_* fields carry the latest lookup into Button2, and dates are kept
' as era strings built by the hizuke functions.
Imports System.IO
Imports System.Text
Partial Public Class Form15
    ''' <summary>
    ''' Full path of the JAN list file chosen by yakhot_file at load; it stays Nothing when no
    ''' MEDIS*.TXT file exists, and the two main search handlers test for that before opening it.
    ''' </summary>
    Public dir_yakhot As String
    ''' <summary>
    ''' Master CSV read by the searches and by zaikei: column 2 is the fund code matched on, 11 the
    ''' price, 27 the value zaikei returns and 33 the limit.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"
    ''' <summary>
    ''' Goes into grid column 8 only when the typed JAN equals the fund code in TextBox3; this file
    ''' reads it but never assigns it.
    ''' </summary>
    Public zikei_no_yaka As String = ""
    ''' <summary>
    ''' The j_* fields hold the result of the latest lookup, and Button2 copies them into the grid;
    ''' Button1_Click, TextBox1_KeyDown and g_clear empty them, so a failed search leaves nothing of
    ''' the previous drug behind.
    ''' </summary>
    Public j_yakname As String = ""
    Public j_knnplus As String = ""
    Public j_yakcost As String = ""
    ''' <summary>
    ''' Limit from CSV column 33: empty when the CSV held "0", an "H…" value that Button2 keeps as
    ''' it is, or yyyyMMdd digits that hizuke_h_h turns into an era date.
    ''' </summary>
    Public j_limit As String = ""
    Public j_yakunit As String = ""
    Public j_souryou As String = ""
    Public j_kosuu As String = ""
    ''' <summary>
    ''' Filled from the yakhot table's d_price; Button2 writes TextBox8 into zaiko, not this field.
    ''' </summary>
    Public j_sirecost As String = ""

    ''' <summary>
    ''' Index at which Button2 writes the next grid row; Button2 adds one, Button5 subtracts one,
    ''' and Button7 and Button4 reset it to 0 when they empty the grid.
    ''' </summary>
    Public db3_count As Integer = 0
    ''' <summary>
    ''' When 1, Button2 also inserts the drug into zaiko, tana and yakhot; this file only tests it
    ''' and resets it to 0.
    ''' </summary>
    Public sinki_jan_ck As Integer = 0
    ''' <summary>
    ''' Set to 1 by any failed check in Button2; error_clear resets it, so it must run before the
    ''' checks.
    ''' </summary>
    Public error_ck As Integer = 0

    '検索ボタン
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Looks up a scanned JAN in three steps: the yakhot table, then the JAN list file, then
        ' the master CSV for price and limit. An unknown code disables this form and opens Form16.
        ' Old error marks and error_ck are cleared first.
        Call error_clear()
        If TextBox1.Text <> "" Then
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            TextBox6.Text = ""
            TextBox7.Text = ""
            TextBox8.Text = ""
            j_yakname = ""
            j_knnplus = ""
            j_yakcost = ""
            j_limit = ""
            j_yakunit = ""
            j_souryou = ""
            j_kosuu = ""
            j_sirecost = ""
            ' A new scan drops a registration from Form16 that was never added with 決定.
            sinki_jan_ck = 0
            '本部
            Me.Cursor = Cursors.WaitCursor

            Dim knpplus As String = ""
            Dim yakname As String = ""
            Dim souryou As String = ""
            Dim yakunit As String = ""
            Dim yakcost As String = ""
            Dim d_price As String = ""
            Dim j_code As String = ""
            ' A 14-character code loses its first character, so j_code holds 13; for example
            ' 14987123456789 becomes 4987123456789.
            If TextBox1.Text.Length = 14 Then
                j_code = Mid(TextBox1.Text, 2, 13)
            Else
                j_code = TextBox1.Text
            End If

            Try
                ' Each search opens its own connection; the adapter opens and closes it inside
                ' Fill.
                Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
                Dim db_da As New OleDb.OleDbDataAdapter(cm)
                Dim db_dt As New DataTable()
                ' For 14-character input, characters 2–13 of the stored jan_code are compared with
                ' the first 12 of j_code, so the typed code's first and last characters play no
                ' part: 14987123456789 looks for 498712345678. Input of any other length needs an
                ' exact match.
                If TextBox1.Text.Length = 14 Then
                    cm.CommandText = "SELECT * FROM yakhot WHERE Mid(jan_code,2,12) = ?"
                    cm.Parameters.AddWithValue("@jan_code", Mid(j_code, 1, 12))
                Else
                    cm.CommandText = "SELECT * FROM yakhot WHERE jan_code = ?"
                    cm.Parameters.AddWithValue("@jan_code", j_code)
                End If
                ' Rows(0) throws when nothing matched, and a DBNull column fails the String
                ' assignment; both land in Catch, so a miss and a read error look alike and leave
                ' every local empty.
                db_da.Fill(db_dt)
                knpplus = db_dt.Rows(0)("knpplus")
                yakname = db_dt.Rows(0)("yakname")
                souryou = db_dt.Rows(0)("souryou")
                yakunit = db_dt.Rows(0)("yakunit")
                yakcost = db_dt.Rows(0)("yakcost")
                d_price = db_dt.Rows(0)("d_price")
                db_dt.Dispose()
                db_da.Dispose()
                cm.Dispose()
                cn.Dispose()
            Catch ex As Exception
                knpplus = ""
                yakname = ""
                souryou = ""
                yakunit = ""
                yakcost = ""
                d_price = ""
            End Try

            ' Only a non-empty name counts as a hit. The count taken from TextBox2 here is read
            ' again by Button2 before the row is added.
            If yakname <> "" Then
                TextBox3.Text = knpplus
                TextBox4.Text = yakname
                TextBox6.Text = souryou
                TextBox7.Text = yakunit
                TextBox5.Text = yakcost
                TextBox8.Text = d_price
                ' These go into the j_* fields that Button2 copies into the grid; d_price becomes
                ' j_sirecost.
                j_yakname = yakname
                j_knnplus = knpplus
                j_yakunit = yakunit
                j_souryou = souryou
                j_kosuu = TextBox2.Text
                j_yakcost = yakcost
                j_sirecost = d_price

            End If
            ' A database hit ends the search here; with no JAN list file, Form16 opens at once.
            If j_yakname <> "" Then
                Button2.Focus()
            ElseIf dir_yakhot Is Nothing Then
                ' No MEDIS file before the first JAN update: the code is one found nowhere.
                Me.Enabled = False
                Form16.Show()
            Else
                ' Each line is split at every comma and quotes are then stripped from each field:
                ' 5 is the JAN, 8 the fund code, 11 the name (narrowed to half-width), 17 the
                ' package size and 18 the unit.
                Dim reader As New StreamReader(dir_yakhot, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Dim itemString As String = reader.ReadLine()  '1行目はタイトル

                ' The loop does not stop at a match, so when several lines share the same first 12
                ' characters, the last one fills the fields.
                Do Until IsNothing(itemString)
                    Dim bikou() As String = itemString.Split(","c)
                    Dim b_jan As String = bikou(5)
                    b_jan = b_jan.Replace("""", "")
                    Dim kpluscode As String = bikou(8)
                    kpluscode = kpluscode.Replace("""", "")
                    Dim b_yakname As String = bikou(11)
                    b_yakname = StrConv(b_yakname.Replace("""", ""), VbStrConv.Narrow) '半角変換用
                    Dim b_yakunit As String = bikou(18)
                    b_yakunit = b_yakunit.Replace("""", "")
                    Dim b_souryou As String = bikou(17)
                    b_souryou = b_souryou.Replace("""", "")
                    ' Only the first 12 characters are compared, which leaves out the check digit:
                    ' j_code 4987123456789 matches a line whose JAN is 4987123456780.
                    If Mid(j_code, 1, 12) = Mid(b_jan, 1, 12) Then
                        TextBox3.Text = kpluscode
                        TextBox4.Text = b_yakname
                        TextBox6.Text = b_souryou
                        TextBox7.Text = b_yakunit
                        j_yakname = b_yakname
                        j_knnplus = kpluscode
                        j_yakunit = b_yakunit
                        j_souryou = b_souryou
                        j_kosuu = TextBox2.Text


                        ' The master CSV is opened again for each matching line and read until its
                        ' column 2 equals the fund code; that first line gives the price and the
                        ' limit.
                        Dim reader2 As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
                        Dim itemString2 As String = reader2.ReadLine()  '1行目はタイトル


                        Dim knp_csv As String = ""
                        Dim yakcost_csv As String = ""
                        Dim limit_csv As String = ""

                        Do Until IsNothing(itemString2)
                            Dim sirecode() As String = itemString2.Split(","c)
                            knp_csv = sirecode(2)
                            knp_csv = knp_csv.Replace("""", "")
                            Dim siremaku_csv As String = sirecode(4)
                            siremaku_csv = siremaku_csv.Replace("""", "")
                            Dim sirename_csv As String = sirecode(9)
                            sirename_csv = sirename_csv.Replace("""", "")
                            yakcost_csv = sirecode(11)
                            yakcost_csv = yakcost_csv.Replace("""", "")
                            limit_csv = sirecode(33)
                            limit_csv = limit_csv.Replace("""", "")
                            Dim sirecost_csv As String = sirecode(6)
                            sirecost_csv = sirecost_csv.Replace("""", "")

                            If knp_csv = kpluscode Then
                                j_yakcost = yakcost_csv
                                TextBox5.Text = j_yakcost
                                ' A limit of "0" means none and is stored as "", which Button2
                                ' turns into an empty column 6.
                                If limit_csv = "0" Then
                                    j_limit = ""
                                Else
                                    j_limit = limit_csv
                                End If
                                Exit Do
                            End If
                            itemString2 = reader2.ReadLine()

                        Loop
                        reader2.Close()

                    End If
                    itemString = reader.ReadLine()
                Loop
                reader.Close()


                ' Still no name after both sources, so the code is unknown: Form16 takes over
                ' while this form is disabled.
                If j_yakname <> "" Then
                    Button2.Focus()
                Else
                    Me.Enabled = False
                    Form16.Show()
                End If
            End If
            ' Reset on every path through the search, including those that open Form16.
            Me.Cursor = Cursors.Default

        Else
            ' Empty input only puts focus back on the scan box.
            TextBox1.Focus()
        End If
    End Sub

    '入力が終わったらエンター
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter in the scan box runs the same three-step lookup as Button1_Click, step for step,
        ' so a change to one belongs in both.
        If e.KeyCode = Keys.Enter Then
            Call error_clear()
            If TextBox1.Text <> "" Then
                TextBox3.Text = ""
                TextBox4.Text = ""
                TextBox5.Text = ""
                TextBox6.Text = ""
                TextBox7.Text = ""
                TextBox8.Text = ""
                j_yakname = ""
                j_knnplus = ""
                j_yakcost = ""
                j_limit = ""
                j_yakunit = ""
                j_souryou = ""
                j_kosuu = ""
                j_sirecost = ""
                sinki_jan_ck = 0
                '本部
                Me.Cursor = Cursors.WaitCursor

                Dim knpplus As String = ""
                Dim yakname As String = ""
                Dim souryou As String = ""
                Dim yakunit As String = ""
                Dim yakcost As String = ""
                Dim d_price As String = ""
                Dim j_code As String = ""
                ' As in Button1_Click, a 14-character scan drops its first character.
                If TextBox1.Text.Length = 14 Then
                    j_code = Mid(TextBox1.Text, 2, 13)
                Else
                    j_code = TextBox1.Text
                End If

                Try
                    Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
                    Dim db_da As New OleDb.OleDbDataAdapter(cm)
                    Dim db_dt As New DataTable()
                    cm.CommandText = "SELECT * FROM yakhot WHERE Mid(jan_code,2,12) = ?"
                    If TextBox1.Text.Length = 14 Then
                        cm.CommandText = "SELECT * FROM yakhot WHERE Mid(jan_code,2,12) = ?"
                        cm.Parameters.AddWithValue("@jan_code", Mid(j_code, 1, 12))
                    Else
                        cm.CommandText = "SELECT * FROM yakhot WHERE jan_code = ?"
                        cm.Parameters.AddWithValue("@jan_code", j_code)
                    End If
                    ' A miss and a read error both end in Catch and leave the locals empty.
                    db_da.Fill(db_dt)
                    knpplus = db_dt.Rows(0)("knpplus")
                    yakname = db_dt.Rows(0)("yakname")
                    souryou = db_dt.Rows(0)("souryou")
                    yakunit = db_dt.Rows(0)("yakunit")
                    yakcost = db_dt.Rows(0)("yakcost")
                    d_price = db_dt.Rows(0)("d_price")
                    db_dt.Dispose()
                    db_da.Dispose()
                    cm.Dispose()
                    cn.Dispose()
                Catch ex As Exception
                    knpplus = ""
                    yakname = ""
                    souryou = ""
                    yakunit = ""
                    yakcost = ""
                    d_price = ""
                End Try

                If yakname <> "" Then
                    TextBox3.Text = knpplus
                    TextBox4.Text = yakname
                    TextBox6.Text = souryou
                    TextBox7.Text = yakunit
                    TextBox5.Text = yakcost
                    TextBox8.Text = d_price
                    j_yakname = yakname
                    j_knnplus = knpplus
                    j_yakunit = yakunit
                    j_souryou = souryou
                    j_kosuu = TextBox2.Text
                    j_yakcost = yakcost
                    j_sirecost = d_price

                End If
                If j_yakname <> "" Then
                    Button2.Focus()
                ElseIf dir_yakhot Is Nothing Then
                    ' No MEDIS file before the first JAN update: the code is one found nowhere.
                    Me.Enabled = False
                    Form16.Show()
                Else
                    Dim reader As New StreamReader(dir_yakhot, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Dim itemString As String = reader.ReadLine()  '1行目はタイトル

                    Do Until IsNothing(itemString)
                        Dim bikou() As String = itemString.Split(","c)
                        Dim b_jan As String = bikou(5)
                        b_jan = b_jan.Replace("""", "")
                        Dim kpluscode As String = bikou(8)
                        kpluscode = kpluscode.Replace("""", "")
                        Dim b_yakname As String = bikou(11)
                        b_yakname = StrConv(b_yakname.Replace("""", ""), VbStrConv.Narrow) '半角変換用
                        Dim b_yakunit As String = bikou(18)
                        b_yakunit = b_yakunit.Replace("""", "")
                        Dim b_souryou As String = bikou(17)
                        b_souryou = b_souryou.Replace("""", "")
                        ' Same 12-character comparison as Button1_Click, with the check digit left
                        ' out.
                        If Mid(j_code, 1, 12) = Mid(b_jan, 1, 12) Then
                            TextBox3.Text = kpluscode
                            TextBox4.Text = b_yakname
                            TextBox6.Text = b_souryou
                            TextBox7.Text = b_yakunit
                            j_yakname = b_yakname
                            j_knnplus = kpluscode
                            j_yakunit = b_yakunit
                            j_souryou = b_souryou
                            j_kosuu = TextBox2.Text


                            Dim reader2 As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
                            Dim itemString2 As String = reader2.ReadLine()  '1行目はタイトル


                            Dim knp_csv As String = ""
                            Dim yakcost_csv As String = ""
                            Dim limit_csv As String = ""

                            Do Until IsNothing(itemString2)
                                Dim sirecode() As String = itemString2.Split(","c)
                                knp_csv = sirecode(2)
                                knp_csv = knp_csv.Replace("""", "")
                                Dim siremaku_csv As String = sirecode(4)
                                siremaku_csv = siremaku_csv.Replace("""", "")
                                Dim sirename_csv As String = sirecode(9)
                                sirename_csv = sirename_csv.Replace("""", "")
                                yakcost_csv = sirecode(11)
                                yakcost_csv = yakcost_csv.Replace("""", "")
                                limit_csv = sirecode(33)
                                limit_csv = limit_csv.Replace("""", "")
                                Dim sirecost_csv As String = sirecode(6)
                                sirecost_csv = sirecost_csv.Replace("""", "")

                                If knp_csv = kpluscode Then
                                    j_yakcost = yakcost_csv
                                    TextBox5.Text = j_yakcost
                                    ' "0" in the limit column means no limit and becomes "".
                                    If limit_csv = "0" Then
                                        j_limit = ""
                                    Else
                                        j_limit = limit_csv
                                    End If
                                    Exit Do
                                End If
                                itemString2 = reader2.ReadLine()

                            Loop
                            reader2.Close()

                        End If
                        itemString = reader.ReadLine()
                    Loop
                    reader.Close()


                    If j_yakname <> "" Then
                        Button2.Focus()
                    Else
                        Me.Enabled = False
                        Form16.Show()
                    End If
                End If
                Me.Cursor = Cursors.Default

            Else
                TextBox1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the package-size box moves to Button2 only when the box holds something.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Enter And TextBox6.Text <> "" Then
            Button2.Focus()
        End If
    End Sub
    '決定ボタン
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Adds the current lookup to the grid after checking six boxes. Every check runs, so all
        ' empty boxes are marked at once, and error_clear must reset error_ck first or an earlier
        ' failure would block this press.
        Call error_clear()

        If TextBox1.Text = "" Then
            ErrorProvider1.SetError(TextBox1, "JANコードを入力してください")
            error_ck = 1
        End If
        If TextBox6.Text = "" Then
            ErrorProvider1.SetError(TextBox6, "包装単位を入力してください")
            error_ck = 1
        End If
        If TextBox2.Text = "" Then
            ErrorProvider1.SetError(TextBox2, "個数を入力してください")
            error_ck = 1
        End If
        If TextBox3.Text = "" Then
            ErrorProvider1.SetError(TextBox3, "基金コードを入力してください")
            error_ck = 1
        End If
        If TextBox4.Text = "" Then
            ErrorProvider1.SetError(TextBox4, "薬品名を入力してください")
            error_ck = 1
        End If

        If TextBox5.Text = "" Then
            ErrorProvider1.SetError(TextBox5, "薬価を入力してください")
            error_ck = 1
        End If

        If error_ck = 0 Then
            ' The key filter lets several dots through, so TryParse is the check that the package
            ' size is a number; "1.2.3" fails here and no row is added.
            Dim delete As Decimal '数量格納用
            If Decimal.TryParse(TextBox6.Text, delete) = False Then
                ErrorProvider1.SetError(TextBox6, "数値を入力してください")
                MessageBox.Show("数値以外は入力できません。")
                TextBox6.Focus()
                Exit Sub
            End If
            ' Size and count may have been edited after the lookup, so both are read from the
            ' boxes again.
            j_souryou = TextBox6.Text
            j_kosuu = TextBox2.Text

            ' The new row is addressed by db3_count, which only works while that counter equals
            ' the number of rows before Add.
            DataGridView3.Rows.Add()
            DataGridView3.Item(0, db3_count).Value = j_knnplus
            DataGridView3.Item(1, db3_count).Value = j_yakname
            DataGridView3.Item(2, db3_count).Value = j_souryou
            DataGridView3.Item(3, db3_count).Value = j_yakunit

            ' Column 4 holds today in era form. hizuke_h reads fixed positions from the string
            ' form of Now, so it expects a yyyy/MM/dd layout.
            DataGridView3.Item(4, db3_count).Value = hizuke_h(Now)
            DataGridView3.Item(5, db3_count).Value = j_yakcost
            DataGridView3.Item(7, db3_count).Value = j_kosuu
            ' When the typed JAN differs from the fund code, column 8 comes from master CSV column
            ' 27 through zaikei, with "9" when nothing is found; when they are equal,
            ' zikei_no_yaka is used.
            If TextBox1.Text <> TextBox3.Text Then
                DataGridView3.Item(8, db3_count).Value = zaikei(j_knnplus)
            Else
                DataGridView3.Item(8, db3_count).Value = zikei_no_yaka
            End If
            ' Column 9 is the receiving date from DateTimePicker2 in era form; Button4 writes it
            ' as the date for drugs already in zaiko.
            DataGridView3.Item(9, db3_count).Value = hizuke_h(CStr(DateTimePicker2.Value))
            ' Column 6: empty stays empty, a value starting with "H" is kept as it came, and
            ' anything else is read as yyyyMMdd digits, so 20190501 becomes R01/05/01.
            If j_limit = "" Then
                DataGridView3.Item(6, db3_count).Value = ""
            ElseIf Microsoft.VisualBasic.Left(j_limit, 1) = "H" Then
                DataGridView3.Item(6, db3_count).Value = j_limit
            Else
                DataGridView3.Item(6, db3_count).Value = hizuke_h_h(j_limit)
            End If
            ' Incremented before the new-drug block, which is why that block addresses the row
            ' just added as db3_count - 1.
            db3_count = db3_count + 1
            '新規JANコード使用で開店直後新規作成された薬品だった場合
            If sinki_jan_ck = 1 Then
                'まずはzaikoにレコードを挿入
                'まず入力される薬品がすでに登録されていないかをチェック
                Dim CheckRecord As String = ""
                ' ExecuteScalar gives Nothing when no zaiko row has this fund code, and CStr turns
                ' that into "", so an empty result means the drug is not stocked yet.
                Dim cn3 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm3 As OleDb.OleDbCommand = cn3.CreateCommand()
                cm3.CommandText = "SELECT yakname FROM zaiko WHERE knpplus =?"
                cm3.Parameters.AddWithValue("@knpplus", Convert.ToString(DataGridView3.Item(0, db3_count - 1).Value))
                cn3.Open()
                CheckRecord = CStr(cm3.ExecuteScalar())
                cn3.Close()


                ' Only a drug missing from zaiko gets zaiko and tana rows; the yakhot insert below
                ' runs either way.
                If CheckRecord = "" Then
                    Dim cn2 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cm2 As OleDb.OleDbCommand = cn2.CreateCommand()
                    ' The limit cell and today's era string are compared as text, so any H value
                    ' sorts before any R value and R01/… before R02/…. A limit already past stores
                    ' the price as "0" and an empty seventh field; otherwise the row's price and
                    ' TextBox8 go in.
                    If DataGridView3.Item(6, db3_count - 1).Value < hizuke_h(Now) And DataGridView3.Item(6, db3_count - 1).Value <> "" Then
                        cm2.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        cm2.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p3", "0")
                        cm2.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(3, db3_count - 1).Value))
                        ' Form6.calender_start goes in as the fifth field, or an empty string when
                        ' it is Nothing.
                        cm2.Parameters.AddWithValue("@p5", If(Form6.calender_start, ""))
                        cm2.Parameters.AddWithValue("@p6", "0")
                        cm2.Parameters.AddWithValue("@p7", "")
                        cm2.Parameters.AddWithValue("@p8", Convert.ToString(DataGridView3.Item(6, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p9", Convert.ToString(DataGridView3.Item(8, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p10", "")
                        cm2.Parameters.AddWithValue("@p11", "")
                        cm2.Parameters.AddWithValue("@p12", "")
                        cm2.Parameters.AddWithValue("@p13", "")
                    Else
                        cm2.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        cm2.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p3", "0")
                        cm2.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(3, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p5", If(Form6.calender_start, ""))
                        cm2.Parameters.AddWithValue("@p6", Convert.ToString(DataGridView3.Item(5, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p7", TextBox8.Text)
                        cm2.Parameters.AddWithValue("@p8", Convert.ToString(DataGridView3.Item(6, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p9", Convert.ToString(DataGridView3.Item(8, db3_count - 1).Value))
                        cm2.Parameters.AddWithValue("@p10", "")
                        cm2.Parameters.AddWithValue("@p11", "")
                        cm2.Parameters.AddWithValue("@p12", "")
                        cm2.Parameters.AddWithValue("@p13", "")
                    End If

                    ' One connection runs both inserts. Parameters.Clear is needed before the
                    ' reuse, because parameters bind by position and the tana statement would
                    ' otherwise receive the thirteen zaiko values first.
                    cn2.Open()
                    cm2.ExecuteNonQuery()
                    cm2.Parameters.Clear()
                    cm2.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                    cm2.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, db3_count - 1).Value))
                    cm2.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, db3_count - 1).Value))
                    cm2.Parameters.AddWithValue("@p3", "")
                    cm2.Parameters.AddWithValue("@p4", "")
                    cm2.Parameters.AddWithValue("@p5", "")
                    cm2.ExecuteNonQuery()
                    cn2.Close()
                End If

                'yakhotに新規にintert
                Dim cn_Yakhot As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim cm_Yakhot As OleDb.OleDbCommand = cn_Yakhot.CreateCommand()
                cm_Yakhot.CommandText = "INSERT INTO yakhot VALUES (?,?,?,?,?,?,?,?)"
                cm_Yakhot.Parameters.AddWithValue("@p1", TextBox1.Text)
                cm_Yakhot.Parameters.AddWithValue("@p2", TextBox3.Text)
                cm_Yakhot.Parameters.AddWithValue("@p3", TextBox4.Text)
                cm_Yakhot.Parameters.AddWithValue("@p4", TextBox6.Text)
                cm_Yakhot.Parameters.AddWithValue("@p5", TextBox7.Text)
                cm_Yakhot.Parameters.AddWithValue("@p6", TextBox8.Text)
                cm_Yakhot.Parameters.AddWithValue("@p7", TextBox5.Text)
                cm_Yakhot.Parameters.AddWithValue("@p8", "")
                cn_Yakhot.Open()
                cm_Yakhot.ExecuteNonQuery()
                cn_Yakhot.Close()
                ' The flag is cleared here and by a new scan. A validation failure keeps it set for
                ' the next press of Button2.
                sinki_jan_ck = 0
            End If
            ' The count box goes back to 1 for the next scan, since g_clear does not touch it.
            TextBox2.Text = 1
            Call g_clear()
        End If
        ' Focus returns to the scan box whether or not a row was added.
        TextBox1.Focus()
    End Sub
    '日付を和暦変換
    Private Function hizuke(s As String) As String
        ' Turns an era string back into a Western date string for DateTimePicker2.MinDate.
        ' "H31/04/30" gives 31 + 2008 - 20 = 2019, and any other first letter is read as R with
        ' 2018 + year, so "R01/05/01" also gives 2019. Str adds a leading space, and characters
        ' 4–6 and 7–9 are copied, giving " 2019/04/30".
        Dim hiduke As String
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hiduke = Str(Val(Mid(s, 2, 2)) + 2008 - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hiduke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
        Return hiduke
    End Function


    Private Function hizuke_h(s As String) As String
        ' Builds an era string from text that starts yyyy/MM/dd, reading the year at 1–4, the
        ' month at 6–7 and the day at 9–10.
        Dim h_hiduke As String
        Dim h_year As String
        ' And binds tighter than Or, so the test is (year ≥ 2019 and month ≥ 5) or year ≥ 2020.
        ' Months of 2019 before May therefore go to Heisei: 2019/04/30 gives 2019 - 2019 + 31 =
        ' "H31/04/30", while 2019/05/01 gives "R01/05/01".
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            ' Reiwa years are padded to two digits, as in R01; Heisei years use plain ToString and
            ' are not padded.
            h_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            h_hiduke = "R" & h_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            h_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            h_hiduke = "H" & h_year & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If

        Return h_hiduke
    End Function
    Private Function hizuke_h_h(s As String) As String
        ' Same conversion for an eight-digit yyyyMMdd limit from the master CSV; "0" means no
        ' limit and gives an empty string.
        Dim h_hiduke As String
        Dim h_year As String
        If s = "0" Then
            Return ""
        End If
        '2019年4月30日以降か以前から判断
        If Val(s) >= 20190501 Then
            h_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            h_hiduke = "R" & h_year & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
        Else
            h_year = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            h_hiduke = "H" & h_year & "/" & Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
        End If
        Return h_hiduke
    End Function

    '初期化
    Private Sub g_clear()
        ' Empties the lookup boxes and the j_* fields before the next scan; TextBox2, the count,
        ' is left as it is.
        TextBox1.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        j_yakname = ""
        j_knnplus = ""
        j_yakcost = ""
        j_limit = ""
        j_yakunit = ""
        j_souryou = ""
        j_kosuu = ""


    End Sub
    '全クリア
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' With rows present, a Yes answer empties the grid without saving and resets db3_count.
        ' Removing row 0 RowCount times works because the loop bound is read once, when the loop
        ' starts.
        If DataGridView3.RowCount > 0 Then
            If MsgBox("全データクリアしてよろしいですか", vbYesNo, "正包装入荷入力") = vbYes Then
                g_clear()
                For i As Integer = 0 To DataGridView3.RowCount - 1
                    DataGridView3.Rows.RemoveAt(0)
                Next
                db3_count = 0
                TextBox1.Focus()
            Else
            End If
        Else
            ' With an empty grid it only clears the inputs and error marks, without asking.
            Call g_clear()
            Call error_clear()
            TextBox1.Focus()
        End If
    End Sub
    '削除
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' SelectedRows: under Mono the cells of a full-row selection do not count as selected cells.
        If DataGridView3.SelectedRows.Count > 0 Then
            If MsgBox("削除してよろしいですか", vbYesNo, "正包装入荷入力") = vbYes Then
                ' db3_count falls with the removed row, so Button2 keeps writing at the index just
                ' past the last row.
                DataGridView3.Rows.RemoveAt(DataGridView3.CurrentRow.Index)   'カーソルの行を削除
                db3_count = db3_count - 1

            Else
            End If
        End If
        TextBox1.Focus()
    End Sub
    '保存ボタン
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Saves every grid row and then empties the grid. Each row is looked up in zaiko by fund
        ' code, and a failed lookup counts as not stocked.
        If DataGridView3.RowCount > 0 Then
            If MsgBox("在庫更新しますか？", vbYesNo, "正包装入荷入力") = vbYes Then
                For i1 As Integer = 0 To DataGridView3.Rows.Count - 1
                    '入力予定の薬品が登録されていないかチェック
                    Dim CheckRecord As String = ""
                    Try
                        Dim cn3 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm3 As OleDb.OleDbCommand = cn3.CreateCommand()
                        cn3.Open()
                        cm3.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
                        cm3.Parameters.AddWithValue("@knpplus", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        CheckRecord = CStr(cm3.ExecuteScalar())
                        cn3.Close()
                    Catch ex As Exception
                        CheckRecord = ""
                    End Try

                    ' A row from a new-code registration already got its zaiko row in Button2, so
                    ' it takes this branch.
                    If CheckRecord <> "" Then '薬品が登録されている場合

                        Dim go_out As Decimal
                        go_out = 0
                        ' Quantity received is package size times count, both read with Val: size
                        ' 0.5 and count 3 give 1.5, and Trim(Str(…)) writes "1.5" without Str's
                        ' leading space.
                        go_out = Val(DataGridView3.Item(2, i1).Value) * Val(DataGridView3.Item(7, i1).Value)

                        Dim cn_all_go_out As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm_all_go_out As OleDb.OleDbCommand = cn_all_go_out.CreateCommand()
                        cm_all_go_out.CommandText = "INSERT INTO go_out VALUES (?,?,?,?,?)"
                        cm_all_go_out.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        cm_all_go_out.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, i1).Value))
                        cm_all_go_out.Parameters.AddWithValue("@p3", Trim(Str(go_out)))
                        cm_all_go_out.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(9, i1).Value))
                        cm_all_go_out.Parameters.AddWithValue("@p5", Convert.ToString(DataGridView3.Item(3, i1).Value))
                        cn_all_go_out.Open()
                        cm_all_go_out.ExecuteNonQuery()
                        cn_all_go_out.Close()
                        'all_out
                        Dim cn_all_out As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm_all_out As OleDb.OleDbCommand = cn_all_out.CreateCommand()
                        ' all_go_out gets the same five values as go_out, followed by five empty
                        ' fields.
                        cm_all_out.CommandText = "INSERT INTO all_go_out VALUES (?,?,?,?,?,?,?,?,?,?)"
                        cm_all_out.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p3", Trim(Str(go_out)))
                        cm_all_out.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(9, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p5", Convert.ToString(DataGridView3.Item(3, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p6", "")
                        cm_all_out.Parameters.AddWithValue("@p7", "")
                        cm_all_out.Parameters.AddWithValue("@p8", "")
                        cm_all_out.Parameters.AddWithValue("@p9", "")
                        cm_all_out.Parameters.AddWithValue("@p10", "")

                        cn_all_out.Open()
                        cm_all_out.ExecuteNonQuery()
                        cn_all_out.Close()
                        ' Form6.sinki_dell is given the fund code of each stocked row once its two
                        ' history rows are written.
                        Form6.sinki_dell(DataGridView3.Item(0, i1).Value)
                    Else    '新規の場合

                        ' Not in zaiko: the drug gets zaiko and tana rows as Button2 gives them
                        ' for new codes, but with an empty seventh field in both price cases, and
                        ' then the receipt is recorded.
                        Dim deliver_number As Decimal
                        deliver_number = 0
                        deliver_number = Val(DataGridView3.Item(2, i1).Value) * Val(DataGridView3.Item(7, i1).Value) '数量＊個数

                        Dim cn4 As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm4 As OleDb.OleDbCommand = cn4.CreateCommand()
                        ' Same text comparison of limit and today as in Button2; a limit already
                        ' past stores the price as "0".
                        If DataGridView3.Item(6, i1).Value < hizuke_h(Now) And DataGridView3.Item(6, i1).Value <> "" Then
                            cm4.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                            cm4.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                            cm4.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, i1).Value))
                            cm4.Parameters.AddWithValue("@p3", "0")
                            cm4.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(3, i1).Value))
                            cm4.Parameters.AddWithValue("@p5", If(Form6.calender_start, ""))
                            cm4.Parameters.AddWithValue("@p6", "0")
                            cm4.Parameters.AddWithValue("@p7", "")
                            cm4.Parameters.AddWithValue("@p8", Convert.ToString(DataGridView3.Item(6, i1).Value))
                            cm4.Parameters.AddWithValue("@p9", Convert.ToString(DataGridView3.Item(8, i1).Value))
                            cm4.Parameters.AddWithValue("@p10", "")
                            cm4.Parameters.AddWithValue("@p11", "")
                            cm4.Parameters.AddWithValue("@p12", "")
                            cm4.Parameters.AddWithValue("@p13", "")
                        Else
                            cm4.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                            cm4.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                            cm4.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, i1).Value))
                            cm4.Parameters.AddWithValue("@p3", "0")
                            cm4.Parameters.AddWithValue("@p4", Convert.ToString(DataGridView3.Item(3, i1).Value))
                            cm4.Parameters.AddWithValue("@p5", If(Form6.calender_start, ""))
                            cm4.Parameters.AddWithValue("@p6", Convert.ToString(DataGridView3.Item(5, i1).Value))
                            cm4.Parameters.AddWithValue("@p7", "")
                            cm4.Parameters.AddWithValue("@p8", Convert.ToString(DataGridView3.Item(6, i1).Value))
                            cm4.Parameters.AddWithValue("@p9", Convert.ToString(DataGridView3.Item(8, i1).Value))
                            cm4.Parameters.AddWithValue("@p10", "")
                            cm4.Parameters.AddWithValue("@p11", "")
                            cm4.Parameters.AddWithValue("@p12", "")
                            cm4.Parameters.AddWithValue("@p13", "")
                        End If
                        cn4.Open()
                        cm4.ExecuteNonQuery()
                        cm4.Parameters.Clear()
                        ' tana gets the fund code and name, followed by three empty fields.
                        cm4.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
                        cm4.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        cm4.Parameters.AddWithValue("@p2", Convert.ToString(DataGridView3.Item(1, i1).Value))
                        cm4.Parameters.AddWithValue("@p3", "")
                        cm4.Parameters.AddWithValue("@p4", "")
                        cm4.Parameters.AddWithValue("@p5", "")
                        cm4.ExecuteNonQuery()
                        cn4.Close()

                        ' The receipt date is the later of Form6.calender_start and the picker
                        ' date, compared as era strings, so a new drug is never booked before that
                        ' start.
                        Dim nyu As String = ""
                        If Form6.calender_start > hizuke_h(CStr(DateTimePicker2.Value)) Then
                            nyu = Form6.calender_start
                        Else
                            nyu = hizuke_h(CStr(DateTimePicker2.Value))
                        End If
                        Dim cn_all_go_out As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm_all_go_out As OleDb.OleDbCommand = cn_all_go_out.CreateCommand()
                        cm_all_go_out.CommandText = "INSERT INTO go_out VALUES (?,?,?,?,?)"
                        cm_all_go_out.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        ' Names are narrowed to half-width here, unlike the stocked branch, which
                        ' writes them as shown in the grid.
                        cm_all_go_out.Parameters.AddWithValue("@p2", StrConv(DataGridView3.Item(1, i1).Value, VbStrConv.Narrow))
                        cm_all_go_out.Parameters.AddWithValue("@p3", Trim(Str(deliver_number)))
                        cm_all_go_out.Parameters.AddWithValue("@p4", nyu)
                        cm_all_go_out.Parameters.AddWithValue("@p5", Convert.ToString(DataGridView3.Item(3, i1).Value))
                        cn_all_go_out.Open()
                        cm_all_go_out.ExecuteNonQuery()
                        cn_all_go_out.Close()
                        'all_out
                        Dim cn_all_out As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                        Dim cm_all_out As OleDb.OleDbCommand = cn_all_out.CreateCommand()
                        cm_all_out.CommandText = "INSERT INTO all_go_out VALUES (?,?,?,?,?,?,?,?,?,?)"
                        cm_all_out.Parameters.AddWithValue("@p1", Convert.ToString(DataGridView3.Item(0, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p2", StrConv(DataGridView3.Item(1, i1).Value, VbStrConv.Narrow))
                        cm_all_out.Parameters.AddWithValue("@p3", Trim(Str(deliver_number)))
                        cm_all_out.Parameters.AddWithValue("@p4", nyu)
                        cm_all_out.Parameters.AddWithValue("@p5", Convert.ToString(DataGridView3.Item(3, i1).Value))
                        cm_all_out.Parameters.AddWithValue("@p6", "")
                        cm_all_out.Parameters.AddWithValue("@p7", "")
                        cm_all_out.Parameters.AddWithValue("@p8", "")
                        cm_all_out.Parameters.AddWithValue("@p9", "")
                        cm_all_out.Parameters.AddWithValue("@p10", "")
                        cn_all_out.Open()
                        cm_all_out.ExecuteNonQuery()
                        cn_all_out.Close()
                    End If
                Next
                ' The grid is emptied only after every row has been written.
                MsgBox("在庫入庫しました")
                Call g_clear()
                ' Emptied the same way as in Button7, and then db3_count goes back to 0 so the
                ' next row is written at index 0.
                For i2 As Integer = 0 To DataGridView3.RowCount - 1
                    DataGridView3.Rows.RemoveAt(0)
                Next
                db3_count = 0
                TextBox1.Focus()
            Else
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Clears the inputs and error marks but keeps the grid rows.
        Call g_clear()
        Call error_clear()
        TextBox1.Focus()
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Close goes through Form15_FormClosing, which asks before dropping unsaved rows.
        Close()
    End Sub
    Private Sub Form15_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '----DataGridView--------
        DataGridView3.Columns.Add(1, "knpplus")
        ' Columns are added by name and then used by index 0–9; Button2, Button4 and the count
        ' filter in EditingControlShowing all depend on this order.
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns.Add(1, "yakname")
        DataGridView3.Columns(1).HeaderText = "薬品名"
        DataGridView3.Columns.Add(1, "souryou")
        DataGridView3.Columns(2).HeaderText = "包装"
        DataGridView3.Columns.Add(1, "yakunit")
        DataGridView3.Columns(3).HeaderText = "単位"
        DataGridView3.Columns.Add(1, "z_day")
        DataGridView3.Columns(4).HeaderText = "z_day"
        DataGridView3.Columns.Add(1, "yakcost")
        DataGridView3.Columns(5).HeaderText = "yakcost"
        DataGridView3.Columns.Add(1, "limit")
        DataGridView3.Columns(6).HeaderText = "経過措置"
        DataGridView3.Columns.Add(1, "kosuu")
        DataGridView3.Columns(7).HeaderText = "個数"
        DataGridView3.Columns.Add(1, "zakei")
        DataGridView3.Columns(8).HeaderText = "zaikei"
        DataGridView3.Columns.Add(1, "nyuko")
        DataGridView3.Columns(9).HeaderText = "入庫日"
        DataGridView3.Columns(1).Width = 250
        DataGridView3.Columns(2).Width = 80
        DataGridView3.Columns(3).Width = 60

        DataGridView3.Columns(7).Width = 60
        DataGridView3.Columns(9).Width = 80

        ' In the grid only column 7, the count, is editable; its keys are filtered in
        ' DataGridView3_EditingControlShowing.
        DataGridView3.Columns(0).ReadOnly = True
        DataGridView3.Columns(1).ReadOnly = True
        DataGridView3.Columns(2).ReadOnly = True
        DataGridView3.Columns(3).ReadOnly = True
        DataGridView3.Columns(4).ReadOnly = True
        DataGridView3.Columns(5).ReadOnly = True
        DataGridView3.Columns(6).ReadOnly = True
        DataGridView3.Columns(7).ReadOnly = False
        DataGridView3.Columns(9).ReadOnly = True
        ' Fund code, today's date, price, limit and column 8 are hidden but are still read when
        ' saving.
        DataGridView3.Columns(0).Visible = False
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(5).Visible = False
        DataGridView3.Columns(6).Visible = False
        DataGridView3.Columns(8).Visible = False
        ' The picker cannot go before Form6.calender_start, which hizuke converts back to a
        ' Western date.
        DateTimePicker2.MinDate = hizuke(Form6.calender_start)
        ' Chooses the JAN list file; when none is found, dir_yakhot stays Nothing and a database
        ' miss goes straight to Form16.
        Call yakhot_file()
        TextBox1.Focus()

    End Sub

    Private Sub Form15_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' With unsaved rows, a No answer cancels the close; otherwise Form6 gets sinki_yak_ck and
        ' is enabled again.
        If DataGridView3.RowCount > 0 Then
            If MsgBox("データ保存されていません" & Chr(13) & Chr(10) & "画面を閉じますか？", vbYesNo, "正包装入荷入力") = vbYes Then
            Else
                e.Cancel = True
                Exit Sub
            End If
        End If

        Form6.sinki_yak_ck()
        Form6.Enabled = True

    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Only digits and backspace reach the scan box.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then
            Beep()
            e.Handled = True
        End If
        ' Text here is the content before this key is added. MaxLength is 32767 by default and 13
        ' or 14 once set, so the test always holds; a code starting 4987 is held to 13 characters
        ' and any other to 14, the length that Button1_Click cuts to 13.
        If TextBox1.MaxLength >= 4 Then
            If Mid(TextBox1.Text, 1, 4) = "4987" Then
                TextBox1.MaxLength = 13
            Else
                TextBox1.MaxLength = 14
            End If
        End If
    End Sub
    Private Sub TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' Enter with a count in the box moves focus to Button2.
        If e.KeyCode = Keys.Enter And TextBox2.Text <> "" Then
            Button2.Focus()
        End If
    End Sub
    Private Sub TextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' The count accepts digits and backspace only.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then
            Beep()
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        ' The package size also accepts a dot for fractional sizes; a second dot gets through here
        ' and is rejected by Button2's TryParse.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack And Not (e.KeyChar = "."c) Then
            Beep()
            e.Handled = True
        End If
    End Sub
    '------数量入力
    Private Sub DataGridView3_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView3.EditingControlShowing
        ' The grid reuses one editing text box for its cells, so the handler is removed first and
        ' added back only for column 7; without the removal, each edit would attach another copy.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then

            Dim dgv = CType(sender, DataGridView)
            Dim tb = CType(e.Control, DataGridViewTextBoxEditingControl)

            RemoveHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress

            If dgv.CurrentCell.OwningColumn.Index = 7 Then
                AddHandler tb.KeyPress, AddressOf dataGridViewTextBox_KeyPress
            End If

        End If
    End Sub
    Private Sub dataGridViewTextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        ' Only 0–9 pass; every other character, backspace included, is swallowed.
        If e.KeyChar < "0"c Or "9"c < e.KeyChar Then
            e.Handled = True
        End If
    End Sub
    '----AllError_ck
    Private Sub error_clear()
        ' Clears the marks on the six boxes that Button2 checks and resets error_ck.
        ErrorProvider1.SetError(TextBox2, "")
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(TextBox6, "")
        ErrorProvider1.SetError(TextBox3, "")
        ErrorProvider1.SetError(TextBox4, "")
        ErrorProvider1.SetError(TextBox5, "")
        error_ck = 0
    End Sub

    Private Function zaikei(ByVal k_number As String) As String

        ' Reads the master CSV until a line's column 2 equals the fund code and returns that
        ' line's column 27 with quotes removed; no match or an empty field gives "9".
        Dim siomcode As String = ""
        Dim reader As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim itemString As String = reader.ReadLine()  '1行目はタイトル

        Do Until IsNothing(itemString)
            Dim sirecode() As String = itemString.Split(","c)
            Dim code As String = sirecode(2)
            code = code.Replace("""", "")
            Dim siomcode2 As String = sirecode(27)
            siomcode2 = siomcode2.Replace("""", "")
            If k_number = code Then
                siomcode = siomcode2
                Exit Do
            End If
            itemString = reader.ReadLine()
        Loop
        reader.Close()
        If siomcode = "" Then
            siomcode = "9"
        End If

        Return siomcode
    End Function

    ''' <summary>
    ''' Picks the MEDIS file whose name sorts last. With no match, dir_yakhot stays
    ''' Nothing.
    ''' </summary>
    Private Sub yakhot_file()
        'ファイル選択
        Dim folder As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\"  'fileが格納されているDirectory
        ' GetFiles lists every file below the folder, subfolders included, and a path is kept when
        ' its full form matches the folder path followed by MEDIS*.TXT.
        Dim flist() As String = IO.Directory.GetFiles(folder, "*", IO.SearchOption.AllDirectories)  'directory内の全fileを取得

        Dim sdir As String() '条件にマッチしたfile,dir名格納用

        Dim sdircnt As Integer = 0
        For i As Integer = 0 To flist.Length - 1

            ' In Like, "*" can also match "\", so matching files inside subfolders are kept too.
            ' Both sides in full-path form: under Mono GetFiles joins the folder and the name with "/".
            If IO.Path.GetFullPath(flist(i)) Like IO.Path.GetFullPath(folder) + "MEDIS*.TXT" Then  '条件にマッチしたfileであれば格納

                ' ReDim Preserve grows the array by one slot per match, so sdir stays Nothing when
                ' nothing matched.
                ReDim Preserve sdir(sdircnt)
                sdir(sdircnt) = flist(i)  'sdir()に格納

                sdircnt = sdircnt + 1

            End If

        Next

        ' Sorted by file name, so a file in a subfolder takes its place by its own name.
        If sdir IsNot Nothing Then
            ' The overload with a key array sorts sdir by file name alone, and the last entry is
            ' the name that sorts highest, for example MEDIS_B.TXT over MEDIS_A.TXT.
            Array.Sort(sdir.Select(Function(n) IO.Path.GetFileName(n)).ToArray(), sdir)  'sort

            dir_yakhot = sdir(sdir.Length - 1) 'sdir()内の最後に格納されているpath取出し
        End If

    End Sub

    Public Sub bt1_back_up()
        '-----バックアップ
        Call error_clear()
        ' Public variant of the search that reads the JAN list file first and the yakhot table
        ' second, and matches the typed JAN exactly instead of by its first 12 characters;
        ' TextBox8 is neither cleared nor filled here.
        If TextBox1.Text <> "" Then

            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            TextBox6.Text = ""
            TextBox7.Text = ""
            j_yakname = ""
            j_knnplus = ""
            j_yakcost = ""
            j_limit = ""
            j_yakunit = ""
            j_souryou = ""
            j_kosuu = ""
            '本部
            Me.Cursor = Cursors.WaitCursor

            Dim reader As New StreamReader(dir_yakhot, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim itemString As String = reader.ReadLine()  '1行目はタイトル

            Do Until IsNothing(itemString)
                Dim bikou() As String = itemString.Split(","c)
                Dim b_jan As String = bikou(5)
                b_jan = b_jan.Replace("""", "")
                Dim kpluscode As String = bikou(8)
                kpluscode = kpluscode.Replace("""", "")
                Dim b_yakname As String = bikou(11)
                b_yakname = StrConv(b_yakname.Replace("""", ""), VbStrConv.Narrow) '半角変換用
                Dim b_yakunit As String = bikou(18)
                b_yakunit = b_yakunit.Replace("""", "")
                Dim b_souryou As String = bikou(17)
                b_souryou = b_souryou.Replace("""", "")

                ' Exact comparison: a 14-character scan matches only a line that holds the same 14
                ' characters.
                If TextBox1.Text = b_jan Then
                    TextBox3.Text = kpluscode
                    TextBox4.Text = b_yakname
                    TextBox6.Text = b_souryou
                    TextBox7.Text = b_yakunit
                    j_yakname = b_yakname
                    j_knnplus = kpluscode
                    j_yakunit = b_yakunit
                    j_souryou = b_souryou
                    j_kosuu = TextBox2.Text

                    Dim reader2 As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Dim itemString2 As String = reader2.ReadLine()  '1行目はタイトル

                    Dim knp_csv As String = ""
                    Dim yakcost_csv As String = ""
                    Dim limit_csv As String = ""

                    Do Until IsNothing(itemString2)
                        Dim sirecode() As String = itemString2.Split(","c)
                        knp_csv = sirecode(2)
                        knp_csv = knp_csv.Replace("""", "")
                        Dim siremaku_csv As String = sirecode(4)
                        siremaku_csv = siremaku_csv.Replace("""", "")
                        Dim sirename_csv As String = sirecode(9)
                        sirename_csv = sirename_csv.Replace("""", "")
                        yakcost_csv = sirecode(11)
                        yakcost_csv = yakcost_csv.Replace("""", "")
                        limit_csv = sirecode(33)
                        limit_csv = limit_csv.Replace("""", "")
                        Dim sirecost_csv As String = sirecode(6)
                        sirecost_csv = sirecost_csv.Replace("""", "")

                        If knp_csv = kpluscode Then
                            j_yakcost = yakcost_csv
                            TextBox5.Text = j_yakcost
                            If limit_csv = "0" Then
                                j_limit = ""
                            Else
                                j_limit = limit_csv
                            End If
                            Exit Do
                        End If
                        itemString2 = reader2.ReadLine()

                    Loop
                    reader2.Close()

                End If
                itemString = reader.ReadLine()
            Loop
            reader.Close()


            ' The database is queried only when the file had no match, with an exact jan_code
            ' comparison; a miss in both sources opens Form16.
            If j_yakname <> "" Then
                Button2.Focus()
            Else
                Dim mdb_yakname As String = ""
                Dim mdb_knnplus As String = ""
                Dim mdb_yakcost As String = ""
                Dim mdb_yakunit As String = ""
                Dim mdb_souryou As String = ""
                Try
                    Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
                    Dim db_da As New OleDb.OleDbDataAdapter(cm)
                    Dim db_dt As New DataTable()
                    cm.CommandText = "SELECT * FROM yakhot WHERE jan_code = ?"
                    cm.Parameters.AddWithValue("@jan_code", TextBox1.Text)
                    db_da.Fill(db_dt)
                    mdb_knnplus = db_dt.Rows(0)("knpplus")
                    mdb_yakname = db_dt.Rows(0)("yakname")
                    mdb_souryou = db_dt.Rows(0)("souryou")
                    mdb_yakunit = db_dt.Rows(0)("yakunit")
                    mdb_yakcost = db_dt.Rows(0)("yakcost")
                    db_dt.Dispose()
                    db_da.Dispose()
                    cm.Dispose()
                    cn.Dispose()
                Catch ex As Exception
                    mdb_knnplus = ""
                    mdb_yakname = ""
                    mdb_souryou = ""
                    mdb_yakunit = ""
                    mdb_yakcost = ""
                End Try


                If mdb_yakname <> "" Then
                    TextBox3.Text = mdb_knnplus
                    TextBox4.Text = mdb_yakname
                    TextBox6.Text = mdb_souryou
                    TextBox7.Text = mdb_yakunit
                    TextBox5.Text = mdb_yakcost
                    j_yakname = mdb_yakname
                    j_knnplus = mdb_knnplus
                    j_yakunit = mdb_yakunit
                    j_souryou = mdb_souryou
                    j_kosuu = TextBox2.Text
                    j_yakcost = mdb_yakcost
                    If j_yakname <> "" Then
                        Button2.Focus()
                    End If
                Else
                    Me.Enabled = False
                    Form16.Show()
                End If

            End If
            Me.Cursor = Cursors.Default

        Else
            TextBox1.Focus()
        End If

    End Sub
    Public Sub TextBox1_KeyDown_backup()
        ' Same order as bt1_back_up, file first and database second, both matched exactly; unlike
        ' it, this method does not empty the boxes and j_* fields before searching.
        Call error_clear()
        If TextBox1.Text <> "" Then

            '本部
            Me.Cursor = Cursors.WaitCursor

            Dim reader As New StreamReader(dir_yakhot, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Dim itemString As String = reader.ReadLine()  '1行目はタイトル

            Do Until IsNothing(itemString)
                Dim bikou() As String = itemString.Split(","c)
                Dim b_jan As String = bikou(5)
                b_jan = b_jan.Replace("""", "")
                Dim kpluscode As String = bikou(8)
                kpluscode = kpluscode.Replace("""", "")
                Dim b_yakname As String = bikou(11)
                b_yakname = StrConv(b_yakname.Replace("""", ""), VbStrConv.Narrow) '半角変換用
                Dim b_yakunit As String = bikou(18)
                b_yakunit = b_yakunit.Replace("""", "")
                Dim b_souryou As String = bikou(17)
                b_souryou = b_souryou.Replace("""", "")

                If TextBox1.Text = b_jan Then
                    TextBox3.Text = kpluscode
                    TextBox4.Text = b_yakname
                    TextBox6.Text = b_souryou
                    TextBox7.Text = b_yakunit
                    j_yakname = b_yakname
                    j_knnplus = kpluscode
                    j_yakunit = b_yakunit
                    j_souryou = b_souryou
                    j_kosuu = TextBox2.Text

                    Dim reader2 As New StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    Dim itemString2 As String = reader2.ReadLine()  '1行目はタイトル

                    Dim knp_csv As String = ""
                    Dim yakcost_csv As String = ""
                    Dim limit_csv As String = ""

                    Do Until IsNothing(itemString2)
                        Dim sirecode() As String = itemString2.Split(","c)
                        knp_csv = sirecode(2)
                        knp_csv = knp_csv.Replace("""", "")
                        Dim siremaku_csv As String = sirecode(4)
                        siremaku_csv = siremaku_csv.Replace("""", "")
                        Dim sirename_csv As String = sirecode(9)
                        sirename_csv = sirename_csv.Replace("""", "")
                        yakcost_csv = sirecode(11)
                        yakcost_csv = yakcost_csv.Replace("""", "")
                        limit_csv = sirecode(33)
                        limit_csv = limit_csv.Replace("""", "")
                        Dim sirecost_csv As String = sirecode(6)
                        sirecost_csv = sirecost_csv.Replace("""", "")

                        If knp_csv = kpluscode Then
                            j_yakcost = yakcost_csv
                            TextBox5.Text = j_yakcost
                            If limit_csv = "0" Then
                                j_limit = ""
                            Else
                                j_limit = limit_csv
                            End If
                            Exit Do
                        End If
                        itemString2 = reader2.ReadLine()

                    Loop
                    reader2.Close()

                End If
                itemString = reader.ReadLine()
            Loop
            reader.Close()


            ' j_yakname, as it stands after the file scan, decides whether the database step runs.
            If j_yakname <> "" Then
                Button2.Focus()
            Else
                Dim mdb_yakname As String = ""
                Dim mdb_knnplus As String = ""
                Dim mdb_yakcost As String = ""
                Dim mdb_yakunit As String = ""
                Dim mdb_souryou As String = ""
                Try
                    Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
                    Dim db_da As New OleDb.OleDbDataAdapter(cm)
                    Dim db_dt As New DataTable()
                    cm.CommandText = "SELECT * FROM yakhot WHERE jan_code = ?"
                    cm.Parameters.AddWithValue("@jan_code", TextBox1.Text)
                    db_da.Fill(db_dt)
                    mdb_knnplus = db_dt.Rows(0)("knpplus")
                    mdb_yakname = db_dt.Rows(0)("yakname")
                    mdb_souryou = db_dt.Rows(0)("souryou")
                    mdb_yakunit = db_dt.Rows(0)("yakunit")
                    mdb_yakcost = db_dt.Rows(0)("yakcost")
                    db_dt.Dispose()
                    db_da.Dispose()
                    cm.Dispose()
                    cn.Dispose()
                Catch ex As Exception
                    mdb_knnplus = ""
                    mdb_yakname = ""
                    mdb_souryou = ""
                    mdb_yakunit = ""
                    mdb_yakcost = ""
                End Try


                If mdb_yakname <> "" Then
                    TextBox3.Text = mdb_knnplus
                    TextBox4.Text = mdb_yakname
                    TextBox6.Text = mdb_souryou
                    TextBox7.Text = mdb_yakunit
                    TextBox5.Text = mdb_yakcost
                    j_yakname = mdb_yakname
                    j_knnplus = mdb_knnplus
                    j_yakunit = mdb_yakunit
                    j_souryou = mdb_souryou
                    j_kosuu = TextBox2.Text
                    j_yakcost = mdb_yakcost
                    If j_yakname <> "" Then
                        Button2.Focus()
                    End If
                Else
                    Me.Enabled = False
                    Form16.Show()
                End If

            End If
            Me.Cursor = Cursors.Default

        Else
            TextBox1.Focus()
        End If

    End Sub
End Class
