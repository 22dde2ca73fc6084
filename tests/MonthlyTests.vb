''' <summary>
''' Normal start (kousin shoki '1'): the one-time passes, the new-drug import and the monthly
''' update with Form38's question.
''' </summary>
Public Class MonthlyTests

    ''' <summary>
    ''' shoki '1' and kousin_day make each home a normal start. The ini is written only when there
    ''' are entries, and always under [WELTERA_stock].
    ''' </summary>
    Private Shared Function Home(ByVal kousinDay As Date, ByVal ini As String) As String
        Dim h As String = Harness.NewHome()
        Harness.Sql(Harness.Db(h), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(kousinDay))
        If ini <> "" Then File.WriteAllText(Path.Combine(h, "weltera_stock", "stock.ini"), "[WELTERA_stock]" & vbLf & ini)
        Return h
    End Function

    Private Shared Sub Zaiko(ByVal h As String, ByVal code As String, ByVal name As String, ByVal amount As String, ByVal zDay As String, ByVal cost As String, ByVal limit As String)
        ' Every row gets unit 錠, zaikei 1 and an empty s_cost; cost and limit fill yakcost and
        ' [limit].
        Harness.Sql(Harness.Db(h), "INSERT INTO zaiko VALUES (?,?,?,'錠',?,?,'',?,'1','','','','')", code, name, amount, zDay, cost, limit)
    End Sub

    Private Shared Function Cell(ByVal h As String, ByVal column As String, ByVal code As String) As String
        ' The column name is pasted into the SQL, so callers bracket it where needed, as with
        ' [limit]. The code goes in as a parameter.
        Return Harness.Scalar(Harness.Db(h), "SELECT " & column & " FROM zaiko WHERE knpplus = ?", code)
    End Function

    ' 13 zaiko rows: a step of 6000/13 rounded up at each add passed the bar's Maximum.
    <Fact>
    Public Sub OneTimePassesRunOnceOnTheFirstNormalStart()
        ' There is no ini at all, so both one-time passes run.
        Dim h As String = Home(Today, "")
        Zaiko(h, "620001101", "サクラミン錠5mg", "50", "", "9.00", "")
        ' 620001404 carries an H31 limit. The passes move its stock of 30 to 620001505, rewrite
        ' the limit as R01/06/30 and add a tana row.
        Zaiko(h, "620001404", "ハルカゼ錠50mg", "30", "", "32.60", "H31/06/30")
        ' 620009901 to 620009911 bring the table to the 13 rows the comment above calls for.
        For i As Integer = 1 To 11
            Zaiko(h, "6200099" & i.ToString("00"), "X" & i, "1", "", "1", "")
        Next
        Harness.RunChild("MonthlyTests.MenuUp", h)
        ' The old code no longer yields an amount.
        Assert.Null(Cell(h, "amount", "620001404"))
        Assert.Equal("ハルカゼ錠50mg(新コード)", Cell(h, "yakname", "620001505"))
        Assert.Equal("30", Cell(h, "amount", "620001505"))
        Assert.Equal("R01/06/30", Cell(h, "[limit]", "620001505"))
        Assert.Equal("1", Harness.Scalar(Harness.Db(h), "SELECT count(*) FROM tana WHERE knpplus = '620001505'"))
        ' The price of 620001101 is refreshed from 9.00 to 10.10.
        Assert.Equal("10.10", Cell(h, "yakcost", "620001101"))
        Dim ini As String = File.ReadAllText(Path.Combine(h, "weltera_stock", "stock.ini"))
        Assert.Contains("nengou_ck=ok", ini)
        Assert.Contains("sentei_ck=ok", ini)

        ' The next start asks the import question and runs no pass.
        Harness.Sql(Harness.Db(h), "UPDATE zaiko SET yakcost = '9.00', [limit] = 'H31/07/31' WHERE knpplus = '620001101'")
        Harness.RunChild("MonthlyTests.DeclineImport", h)
        ' The price and the H31 limit both survive, so neither pass ran a second time.
        Assert.Equal("9.00", Cell(h, "yakcost", "620001101"))
        Assert.Equal("H31/07/31", Cell(h, "[limit]", "620001101"))
    End Sub

    Public Shared Sub MenuUp()
        ' The first normal start shows no message at all, not even the import question.
        Harness.Start(Sub() Assert.Empty(Harness.Messages))
    End Sub

    Public Shared Sub DeclineImport()
        Harness.Answer("No")
        Harness.Start(Sub() Assert.Equal({"YAKSUB20の薬品データを取込みますか"}, Harness.Messages))
    End Sub

    <Fact>
    Public Sub ImportTakesNewYaksub20DrugsAndTheButtonBlinks()
        ' Both flags are set, so only the import runs.
        Dim h As String = Home(Today, "sentei_ck=ok" & vbLf & "nengou_ck=ok")
        Zaiko(h, "620001101", "サクラミン錠5mg", "50", "", "10.10", "")
        Harness.RunChild("MonthlyTests.AcceptImport", h)
        Dim codes As String() = {"620001202", "620001303", "640001106", "660001107", "710001108", "900000109"}
        For Each t As String In {"zaiko", "sinki", "tana"}
            ' zaiko, sinki and tana each hold the same six new codes, besides the one that was
            ' already there.
            Dim rows As DataTable = Harness.Sql(Harness.Db(h), "SELECT knpplus FROM " & t & " WHERE knpplus <> '620001101' ORDER BY knpplus")
            Assert.Equal(codes, rows.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
        Next
        ' DISTINCT collapses the sinki amounts to a single value, so every new drug arrives with a
        ' stock of 0.
        Assert.Equal("0", Harness.Scalar(Harness.Db(h), "SELECT group_concat(DISTINCT amount) FROM sinki"))
        Assert.Equal("15.30", Cell(h, "yakcost", "620001303"))
        ' 620001202 comes in at a price of 0, since its 経過措置 date has passed (see
        ' MonthlyUpdateWithPriceRefresh).
        Assert.Equal("0", Cell(h, "yakcost", "620001202"))
    End Sub

    Public Shared Sub AcceptImport()
        Harness.Answer("Yes")
        Harness.Start(Sub()
                          Assert.Equal({"YAKSUB20の薬品データを取込みますか"}, Harness.Messages)
                          Dim b As Button = Harness.Ctl(Of Button)(Harness.FindForm("Form6"), "Button7")
                          ' The blink is seen as the text going empty, then coming back as 新規登録薬品
                          ' in red.
                          Harness.WaitFor(Function() b.Text = "", "blink off")
                          Harness.WaitFor(Function() b.Text = "新規登録薬品" AndAlso b.ForeColor = Drawing.Color.Red, "blink on")
                      End Sub)
    End Sub

    ' With start_taking=off, いいえ skips the import and the monthly update that is due.
    <Fact>
    Public Sub PromptOffNoSkipsImportAndMonthlyUpdate()
        Dim h As String = Home(Today.AddMonths(-3), "start_taking=off" & vbLf & "sentei_ck=ok" & vbLf & "nengou_ck=ok")
        ' z_day and kousin_day three months back make the monthly update due.
        Zaiko(h, "620001101", "サクラミン錠5mg", "50", Harness.Era(Today.AddMonths(-3)), "10.10", "")
        Harness.RunChild("MonthlyTests.DeclineUpdate", h)
        Assert.Equal("0", Harness.Scalar(Harness.Db(h), "SELECT count(*) FROM sinki"))
        Assert.Equal("50", Cell(h, "amount", "620001101"))
        Assert.Equal(Harness.Era(Today.AddMonths(-3)), Harness.Scalar(Harness.Db(h), "SELECT kousin_day FROM kousin"))
    End Sub

    Public Shared Sub DeclineUpdate()
        Harness.Answer("No")
        ' With start_taking=off, the only question asked is データ更新しますか; the import question never
        ' comes up.
        Harness.Start(Sub() Assert.Equal({"データ更新しますか"}, Harness.Messages))
    End Sub

    ' kousin_day and z_day three months back; the update counts from z_day to the end of the
    ' month before last (sensengetumatu).
    Private Shared Function MonthlyHome() As String
        ' m is the first of the current month, and every date here is a whole number of months
        ' from it.
        Dim m As Date = New Date(Today.Year, Today.Month, 1)
        Dim h As String = Home(m.AddMonths(-3), "sentei_ck=ok" & vbLf & "nengou_ck=ok")
        Zaiko(h, "620001202", "ミドリノール錠20mg", "100", Harness.Era(m.AddMonths(-3)), "24.50", "")
        Zaiko(h, "620001101", "サクラミン錠5mg", "50", Harness.Era(m.AddMonths(-3)), "9.00", "")
        ' Dispensed 2 x 7 inside the window, and once each before and after it.
        Dim recept As String = Path.Combine(h, "RPPCAL", "recept.mdb")
        ' The dispensing days are the day before z_day, the first of the month before last, and
        ' the first of last month. Only the middle one falls inside the window.
        Dim days As Date() = {m.AddMonths(-3).AddDays(-1), m.AddMonths(-2), m.AddMonths(-1)}
        For i As Integer = 0 To 2
            ' The keys T, TP and TI chain each date through the four receipt tables to a line of 2
            ' for 620001202. The '7' in RPPSTMINFO gives the 2 x 7.
            Harness.Sql(recept, "INSERT INTO RPPSTMHIST VALUES (?, ?)", "T" & i, Harness.Era(days(i)))
            Harness.Sql(recept, "INSERT INTO RPPSTMBYOIN VALUES (?, ?, '0')", "T" & i, "TP" & i)
            Harness.Sql(recept, "INSERT INTO RPPSTMINFO VALUES (?, ?, '7')", "TP" & i, "TI" & i)
            Harness.Sql(recept, "INSERT INTO RPPSTMPHY VALUES (?, '620001202001', 'ミドリノール錠20mg', '2', '錠')", "TI" & i)
        Next
        ' A receipt inside the window is added and removed; a later one stays.
        Harness.Sql(Harness.Db(h), "INSERT INTO go_out VALUES ('620001202', 'ミドリノール錠20mg', '20', ?, '錠')", Harness.Era(m.AddMonths(-2).AddDays(14)))
        ' The receipt of 5 on the first of last month lies after the window, so it stays.
        Harness.Sql(Harness.Db(h), "INSERT INTO go_out VALUES ('620001202', 'ミドリノール錠20mg', '5', ?, '錠')", Harness.Era(m.AddMonths(-1)))
        ' Registered JAN codes.
        For Each jan As String In {"4987000000011", "4987000000028", "4987000009999"}
            ' Three JAN codes point at 620001101. MEDIS.TXT later names two of them.
            Harness.Sql(Harness.Db(h), "INSERT INTO yakhot VALUES (?, '620001101', 'ｻｸﾗﾐﾝ錠5mg', '100', '錠', '8.00', '10.10', '')", jan)
        Next
        Return h
    End Function

    Private Shared Sub AssertStockUpdated(ByVal h As String)
        Dim zen As String = Harness.Era(New Date(Today.Year, Today.Month, 1).AddMonths(-1))
        ' 100 − 2 × 7 + 20 = 106: one dispensing inside the window, plus the receipt of 20.
        Assert.Equal("106", Cell(h, "amount", "620001202"))
        ' z_day and kousin_day both move to the first of last month, the day after the window
        ' ends.
        Assert.Equal(zen, Cell(h, "z_day", "620001202"))
        ' Only the receipt outside the window is left in go_out.
        Assert.Equal("5", Harness.Scalar(Harness.Db(h), "SELECT group_concat(amount) FROM go_out"))
        Assert.Equal(zen, Harness.Scalar(Harness.Db(h), "SELECT kousin_day FROM kousin"))
    End Sub

    ' Before the first JAN update there is no MEDIS file and yakhot stays; with one, the JAN
    ' codes it holds leave yakhot at the next update. A 薬価収載外 item (分類 50) is in no
    ' master and keeps its price.
    <Fact>
    Public Sub MonthlyUpdateWithPriceRefresh()
        Dim h As String = MonthlyHome()
        ' A class-50 item with prices 30 and 21.5 that appears in no master.
        Harness.Sql(Harness.Db(h), "INSERT INTO zaiko VALUES ('4987000000035','不織布マスクL','10','枚','','30','21.5','','50','','','','')")
        Harness.RunChild("MonthlyTests.AnswerForm38Yes", h)
        Assert.Equal("30 21.5 50", Harness.Scalar(Harness.Db(h), "SELECT yakcost || ' ' || s_cost || ' ' || zaikei FROM zaiko WHERE knpplus = '4987000000035'"))
        AssertStockUpdated(h)
        ' There is no MEDIS.TXT yet, so all three JAN rows stay.
        Assert.Equal("3", Harness.Scalar(Harness.Db(h), "SELECT count(*) FROM yakhot"))
        Assert.Equal("10.10", Cell(h, "yakcost", "620001101"))
        ' 経過措置 from the master (2024/03/31) has passed: price 0.
        Assert.Equal("R06/03/31", Cell(h, "[limit]", "620001202"))
        Assert.Equal("0", Cell(h, "yakcost", "620001202"))
        ' MEDIS layout: field 5 is the JAN code.
        File.WriteAllLines(Path.Combine(h, "weltera_stock", "MEDIS.TXT"), {"0,0,0,0,0,JAN", "0,0,0,0,0,4987000000011", "0,0,0,0,0,4987000000028"})
        ' Setting kousin_day three months back again makes the update due for the second run.
        Harness.Sql(Harness.Db(h), "UPDATE kousin SET kousin_day = ?", Harness.Era(New Date(Today.Year, Today.Month, 1).AddMonths(-3)))
        Harness.RunChild("MonthlyTests.AnswerForm38Yes", h)
        ' The two JAN codes in MEDIS.TXT leave yakhot, and the third remains.
        Assert.Equal("4987000009999", Harness.Scalar(Harness.Db(h), "SELECT group_concat(jan_code) FROM yakhot"))
    End Sub

    ' The close box answers いいえ: the stock is updated, the prices are not.
    <Fact>
    Public Sub MonthlyUpdateForm38ClosedKeepsPrices()
        Dim h As String = MonthlyHome()
        Harness.RunChild("MonthlyTests.CloseForm38", h)
        AssertStockUpdated(h)
        ' Both prices keep the values they were seeded with.
        Assert.Equal("9.00", Cell(h, "yakcost", "620001101"))
        Assert.Equal("24.50", Cell(h, "yakcost", "620001202"))
    End Sub

    Public Shared Sub AnswerForm38Yes()
        ' Button1 answers Form38 with yes, and the prices are refreshed.
        MonthlyStart(Sub(f) Harness.Click(f, "Button1"))
    End Sub

    Public Shared Sub CloseForm38()
        MonthlyStart(Sub(f) f.Close())
    End Sub

    ' Form38 opens during the menu's Load, before the scenario body can run.
    Private Shared Sub MonthlyStart(ByVal answer As Action(Of Form))
        Harness.OnForm("Form38", answer)
        ' No declines the import question asked at start-up, before Form38 is answered.
        Harness.Answer("No")
        Harness.Start(Sub()
                          Assert.Equal({"YAKSUB20の薬品データを取込みますか"}, Harness.Messages)
                          Assert.Null(Harness.FindForm("Form8"))
                      End Sub)
    End Sub

End Class
