Imports System.Reflection

''' <summary>
''' Stock entry screens from the menu: 在庫入力 (Form3) in stock and new-drug mode, 新規登録薬品
''' (Form29 with Form7), 薬品削除 (Form13), JANコード編集 (Form17).
''' </summary>
Public Class StockEntryTests

    ' A database whose first registration is done, with サクラミン counted 100 thirty days ago and
    ' received 50 since then (and 7 before). sentei_ck is set, so the start asks whether to
    ' import YAKSUB20 (Start answers No) instead of clearing sinki.
    Private Shared Function Registered(ByVal kousinDay As Date) As String
        Dim home As String = Harness.NewHome()
        Dim db As String = Harness.Db(home)
        Harness.Sql(db, "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(kousinDay))
        ' Counted 100 thirty days ago, price 10.10, no 経過措置 date.
        Zaiko(db, "620001101", "ｻｸﾗﾐﾝ錠5mg", "100", "錠", Harness.Era(Today.AddDays(-30)), "10.10", "")
        ' Only the 50 dated five days ago falls after z_day. The 7 dated forty days ago is
        ' earlier, so the stock of 52 in StockMode leaves it out.
        Harness.Sql(db, "INSERT INTO go_out VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','50',?,'錠'), ('620001101','ｻｸﾗﾐﾝ錠5mg','7',?,'錠')", Harness.Era(Today.AddDays(-5)), Harness.Era(Today.AddDays(-40)))
        File.WriteAllText(Path.Combine(home, "weltera_stock", "stock.ini"), "[WELTERA_stock]" & vbLf & "sentei_ck=ok" & vbLf)
        Return home
    End Function

    ' A zaiko row and its tana row, as the first registration writes them.
    Private Shared Sub Zaiko(ByVal db As String, ByVal code As String, ByVal name As String, ByVal amount As String, ByVal unit As String, ByVal zday As String, ByVal price As String, ByVal limit As String)
        ' Column order, as the zaiko rows read back in NewDrugModeRegistersOnlyUnstockedDrugs
        ' show: code, name, amount, unit, z_day, price, an empty column, the 経過措置 date, '1', then
        ' four empty columns.
        Harness.Sql(db, "INSERT INTO zaiko VALUES (?,?,?,?,?,?,'',?,'1','','','','')", code, name, amount, unit, zday, price, limit)
        Harness.Sql(db, "INSERT INTO tana VALUES (?,?,'','','')", code, name)
    End Sub

    Private Shared Sub Start(ByVal body As Action)
        ' No is set before the start so the YAKSUB20 question is declined before any screen opens.
        Harness.Answer("No")
        Harness.Start(body)
    End Sub

    Private Shared Function Menu() As Form
        Return Harness.FindForm("Form6")
    End Function

    ' Opens a screen from a menu button, as a click does.
    Private Shared Function Open(ByVal button As String, ByVal form As String) As Form
        Harness.Click(Menu(), button)
        Dim f As Form = Harness.WaitForm(form)
        ' Each screen opened this way disables the menu while open; the tests check Menu().Enabled
        ' again after closing it.
        Assert.False(Menu().Enabled)
        Return f
    End Function

    ''' <summary>
    ''' Puts the text in TextBox1 and clicks the given search button: Button1 on Form3, Button3 on
    ''' Form13 and Form17.
    ''' </summary>
    Private Shared Sub Search(ByVal f As Form, ByVal text As String, ByVal button As String)
        Harness.Ctl(Of TextBox)(f, "TextBox1").Text = text
        Harness.Click(f, button)
    End Sub

    ''' <summary>
    ''' Joins column 1 of every row with commas, e.g. "アサヒノン注10mL,ｻｸﾗﾐﾝ錠5mg", so a whole list is
    ''' compared in one assert.
    ''' </summary>
    Private Shared Function Names(ByVal grid As DataGridView) As String
        Return String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
    End Function

    ' The user's ways to pick the current row: double-click, Enter, or a button.
    Private Shared Sub DoubleClick(ByVal grid As DataGridView, ByVal row As Integer)
        ' The current cell is set first because the pick acts on the current row. OnDoubleClick is
        ' protected, so it is invoked by reflection, and DoEvents runs pending window messages
        ' before the test reads the screen.
        grid.CurrentCell = grid(0, row)
        grid.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Sub Enter(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid(0, row)
        ' Sends Enter to the grid's protected OnKeyDown on the row made current just before.
        grid.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
    End Sub

    Private Shared Sub Enter(ByVal box As TextBox, ByVal text As String)
        ' Sets the text, then sends Enter; on Form3 and Form7 that fills the total in TextBox4.
        box.Text = text
        box.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
    End Sub

    Private Shared Function Rows(ByVal db As String, ByVal sql As String, ByVal ParamArray values() As Object) As String
        ' Fields of each row are joined with commas and rows with ";". A NULL field becomes an
        ' empty string, so a NULL 経過措置 date shows as nothing between two commas.
        Return String.Join(";", Harness.Sql(db, sql, values).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    <Fact>
    Public Sub StockModeBooksAReceiptAndAnIssue()
        Dim home As String = Registered(Today)
        Dim db As String = Harness.Db(home)
        ' A third drug, so the full list has three rows and the ゾール searches have one match.
        Zaiko(db, "620001303", "ｿﾗｿﾞｰﾙ細粒10%", "30", "g", Harness.Era(Today.AddDays(-30)), "15.30", "R81/03/31")
        ' Stored full-width, as the first registration stores YAKSUB20's names.
        Zaiko(db, "640001106", "アサヒノン注10mL", "5", "管", Harness.Era(Today.AddDays(-30)), "120", "")
        ' A sinki row for サクラミン; booking for it empties sinki, as the count of 0 below checks.
        Harness.Sql(db, "INSERT INTO sinki VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','0','錠',?,'10.10','','','1')", Harness.Era(Today))
        ' アサヒノン has no z_day.
        Harness.Sql(db, "UPDATE zaiko SET z_day = '' WHERE knpplus = '640001106'")
        Harness.RunChild("StockEntryTests.StockMode", home)
        Dim day As String = Harness.Era(Date.Today)
        ' The issue of 3 is booked as -3 with today's date, in go_out and all_go_out alike.
        Assert.Contains("620001101,ｻｸﾗﾐﾝ錠5mg,-3," & day & ",錠", Rows(db, "SELECT * FROM go_out"))
        Assert.Contains("620001101,ｻｸﾗﾐﾝ錠5mg,-3," & day & ",錠", Rows(db, "SELECT knpplus, yakname, amount, in_day, yakunit FROM all_go_out"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM sinki"))
        ' アサヒノン, stored full-width in zaiko, is booked with a half-width name: アサヒノン注10mL becomes
        ' ｱｻﾋﾉﾝ注10mL.
        Assert.Equal("640001106,ｱｻﾋﾉﾝ注10mL,5," & day & ",管", Rows(db, "SELECT * FROM go_out WHERE knpplus <> '620001101'"))
    End Sub

    Public Shared Sub StockMode()
        Start(Sub()
                  Dim f As Form = Open("Button1", "Form3")
                  Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                  ' Full-width and half-width input, the long mark typed as ｰ or as -.
                  For Each text As String In {"ゾール", "ｿﾞｰﾙ", "ｿﾞ-ﾙ"}
                      Search(f, text, "Button1")
                      Assert.Equal("ｿﾗｿﾞｰﾙ細粒10%", Names(grid))
                  Next
                  ' Jet's LIKE ignores width and kana: the katakana finds a name stored full-width
                  ' as well as one stored half-width.
                  Search(f, "アサヒ", "Button1")
                  Assert.Equal("アサヒノン注10mL", Names(grid))
                  Search(f, "サクラ", "Button1")
                  Assert.Equal("ｻｸﾗﾐﾝ錠5mg", Names(grid))
                  ' 100 counted - (3x14 + 2x28) dispensed since z_day + 50 received = 52, by each
                  ' way of picking. Enter leaves the grid on the row, so 保存 books サクラミン.
                  Search(f, "", "Button1")
                  ' An empty search lists all three, sorted by name, so row 1 is サクラミン.
                  Assert.Equal("アサヒノン注10mL,ｻｸﾗﾐﾝ錠5mg,ｿﾗｿﾞｰﾙ細粒10%", Names(grid))
                  Dim stock As TextBox = Harness.Ctl(Of TextBox)(f, "TextBox2")
                  DoubleClick(grid, 1)
                  Assert.Equal("52", stock.Text)
                  ' TextBox2 is cleared before each way of picking, so each 52 was written by that
                  ' pick.
                  stock.Text = ""
                  Harness.Click(f, "Button5")
                  Assert.Equal("52", stock.Text)
                  stock.Text = ""
                  Enter(grid, 1)
                  Assert.Equal("52", stock.Text)

                  ' A lone "-" on Enter gives no total; 保存 reports it.
                  Enter(Harness.Ctl(Of TextBox)(f, "TextBox3"), "-")
                  ' TextBox4 stays empty when the entry is only a sign.
                  Assert.Equal("", Harness.Ctl(Of TextBox)(f, "TextBox4").Text)
                  Harness.Answer("OK")
                  ' Non-numeric text is refused on 保存 with one message, answered OK.
                  Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "abc"
                  Harness.Click(f, "Button2")
                  Assert.Equal("数値以外は入力できません。", Harness.Messages.Last())

                  ' Another row clicked after the load: 保存 still books サクラミン.
                  grid.CurrentCell = grid(0, 2)
                  ' Yes confirms the booking and OK closes the done message.
                  Harness.Answer("Yes", "OK")
                  Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "-3"
                  ' The date is set to today to match the in_day that
                  ' StockModeBooksAReceiptAndAnIssue expects.
                  Harness.Ctl(Of DateTimePicker)(f, "DateTimePicker2").Value = Today
                  Harness.Click(f, "Button2")
                  Assert.Equal("在庫更新しました", Harness.Messages.Last())

                  ' No z_day, so no current stock: the receipt alone is booked.
                  Search(f, "アサヒ", "Button1")
                  DoubleClick(grid, 0)
                  ' With z_day empty, TextBox2 stays blank.
                  Assert.Equal("", stock.Text)
                  Harness.Answer("Yes", "OK")
                  ' 5 received; go_out then holds 5 for アサヒノン, as the test method checks.
                  Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "5"
                  Harness.Click(f, "Button2")
                  Assert.Equal("在庫更新しました", Harness.Messages.Last())

                  ' A mode switch clears the loaded drug, so nothing can be entered for it.
                  Search(f, "アサヒ", "Button1")
                  DoubleClick(grid, 0)
                  Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
                  Assert.False(Harness.Ctl(Of TextBox)(f, "TextBox3").Enabled)
                  ' Button4 closes Form3 and re-enables the menu.
                  Harness.Click(f, "Button4")
                  Assert.True(Menu().Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub NewDrugModeRegistersOnlyUnstockedDrugs()
        Dim home As String = Registered(Today)
        Harness.RunChild("StockEntryTests.NewDrugMode", home)
        Dim db As String = Harness.Db(home)
        Dim day As String = Harness.Era(Date.Today)
        ' The three refusals leave サクラミン with its single zaiko row.
        Assert.Equal("1", Harness.Scalar(db, "SELECT count(*) FROM zaiko WHERE knpplus = '620001101'"))
        ' ミドリノール's 経過措置 has passed: price 0.
        Assert.Equal("620001202,ﾐﾄﾞﾘﾉｰﾙ錠20mg,0,錠," & day & ",0,,R06/03/31,1,,,,;620001606,ｺﾊﾙﾝ錠2mg,0,錠," & day & ",11.20,,,1,,,,",
                     Rows(db, "SELECT * FROM zaiko WHERE knpplus <> '620001101' ORDER BY knpplus"))
        ' Each new drug also gets a tana row with its code and name.
        Assert.Equal("620001202,ﾐﾄﾞﾘﾉｰﾙ錠20mg;620001606,ｺﾊﾙﾝ錠2mg", Rows(db, "SELECT knpplus, yakname FROM tana WHERE knpplus <> '620001101' ORDER BY knpplus"))
        ' The amounts typed on Form3 are the receipts booked, 20 for ミドリノール and 10 for コハルン, in
        ' go_out and all_go_out alike.
        Dim booked As String = "620001202,ﾐﾄﾞﾘﾉｰﾙ錠20mg,20," & day & ",錠;620001606,ｺﾊﾙﾝ錠2mg,10," & day & ",錠"
        Assert.Equal(booked, Rows(db, "SELECT * FROM go_out WHERE knpplus <> '620001101' ORDER BY knpplus"))
        Assert.Equal(booked, Rows(db, "SELECT knpplus, yakname, amount, in_day, yakunit FROM all_go_out WHERE knpplus <> '620001101' ORDER BY knpplus"))
    End Sub

    Public Shared Sub NewDrugMode()
        Start(Sub()
                  Dim f As Form = Open("Button1", "Form3")
                  ' New-drug mode lists its results in DataGridView3, not DataGridView1.
                  Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
                  Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView3")
                  Search(f, "サクラ", "Button1")
                  Assert.Equal("ｻｸﾗﾐﾝ錠5mg", Names(grid))
                  ' Already in stock: refused by double-click, 決定 and Enter alike.
                  Harness.Answer("OK", "OK", "OK")
                  DoubleClick(grid, 0)
                  Harness.Click(f, "Button5")
                  Enter(grid, 0)
                  Assert.Equal({"既に薬品登録済です", "既に薬品登録済です", "既に薬品登録済です"}, Harness.Messages.Skip(1))
                  ' No drug is loaded after a refusal, so quantity entry stays off.
                  Assert.False(Harness.Ctl(Of TextBox)(f, "TextBox3").Enabled)

                  ' Enter on ミドリノール, with ハルカゼ below it: 保存 books ミドリノール.
                  Search(f, "ジョウ", "Button1")
                  Enter(grid, 1)
                  Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "20"
                  ' サクラミン clicked after the load: still ミドリノール.
                  grid.CurrentCell = grid(0, 0)
                  Harness.Answer("Yes", "OK")
                  Harness.Click(f, "Button2")
                  Assert.Equal("新規薬品在庫登録しました", Harness.Messages.Last())

                  ' A second new drug, picked by double-click and booked with 10.
                  Search(f, "コハルン", "Button1")
                  DoubleClick(grid, 0)
                  Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "10"
                  Harness.Answer("Yes", "OK")
                  Harness.Click(f, "Button2")
                  Assert.Equal("新規薬品在庫登録しました", Harness.Messages.Last())
              End Sub)
    End Sub

    <Fact>
    Public Sub NewlyAdoptedDrugsGetTheirFirstReceipt()
        ' Twenty days back: ソラゾール was dispensed 1.5 x 7 since, アサヒノン only before.
        Dim kousin As String = Harness.Era(Today.AddDays(-20))
        ' The update date twenty days back is also each new drug's z_day.
        Dim home As String = Registered(Today.AddDays(-20))
        Dim db As String = Harness.Db(home)
        ' Each drug gets a zaiko row of 0 and a matching sinki row; Form29 lists both.
        For Each d As String() In {New String() {"620001303", "ソラゾール細粒10%", "g", "15.30"}, New String() {"640001106", "アサヒノン注10mL", "管", "120"}}
            Zaiko(db, d(0), d(1), "0", d(2), kousin, d(3), "")
            Harness.Sql(db, "INSERT INTO sinki VALUES (?,?,'0',?,?,?,'','','1')", d(0), d(1), d(2), kousin, d(3))
        Next
        Harness.RunChild("StockEntryTests.NewlyAdopted", home)
        ' Only ソラゾール's receipt of 100 is booked, with a half-width name. アサヒノン is dismissed from
        ' Form29 without a receipt.
        Dim booked As String = "620001303,ｿﾗｿﾞｰﾙ細粒10%,100," & Harness.Era(Today) & ",g"
        Assert.Equal(booked, Rows(db, "SELECT * FROM go_out WHERE knpplus <> '620001101'"))
        Assert.Equal(booked, Rows(db, "SELECT knpplus, yakname, amount, in_day, yakunit FROM all_go_out WHERE knpplus <> '620001101'"))
        ' sinki ends empty: both the receipt and the Yes on Form29's Button1 leave no pending row.
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM sinki"))
    End Sub

    Public Shared Sub NewlyAdopted()
        Start(Sub()
                  Dim f As Form = Open("Button7", "Form29")
                  Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView3")
                  Assert.Equal("アサヒノン注10mL,ソラゾール細粒10%", Names(grid))
                  ' Current stock per drug: アサヒノン 0, as it was dispensed only before z_day; ソラゾール
                  ' 0 - 1.5 x 7 = -10.5.
                  Assert.Equal({"0", "-10.5"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(2).Value)))

                  ' A double-click opens the receipt screen; 中止 books nothing.
                  DoubleClick(grid, 0)
                  Dim receipt As Form = Harness.WaitForm("Form7")
                  ' Form29 is disabled while Form7 is open; Button1 (中止) closes Form7 and
                  ' re-enables it.
                  Assert.False(f.Enabled)
                  Harness.Click(receipt, "Button1")
                  Assert.True(f.Enabled)

                  grid.CurrentCell = grid(0, 1)
                  ' Button3 opens Form7 for the current row, here ソラゾール, with its name and current
                  ' stock.
                  Harness.Click(f, "Button3")
                  receipt = Harness.WaitForm("Form7")
                  Assert.Equal("ソラゾール細粒10%", Harness.Ctl(Of Label)(receipt, "Label1").Text)
                  Assert.Equal("-10.5", Harness.Ctl(Of TextBox)(receipt, "TextBox2").Text)
                  Enter(Harness.Ctl(Of TextBox)(receipt, "TextBox3"), "-")
                  Assert.Equal("", Harness.Ctl(Of TextBox)(receipt, "TextBox4").Text)
                  ' 100 received: after Form7 closes, the grid shows -10.5 + 100 = 89.5.
                  Harness.Ctl(Of TextBox)(receipt, "TextBox3").Text = "100"
                  Harness.Answer("Yes")
                  Harness.Click(receipt, "Button2")
                  ' Waiting for Form7 to close keeps the grid from being read before the update.
                  Harness.WaitFor(Function() Harness.FindForm("Form7") Is Nothing, "Form7 closed")
                  Assert.Equal("89.5", CStr(grid(2, 1).Value))

                  ' アサヒノン is still pending: the menu's button blinks.
                  Harness.Click(f, "Button2")
                  Dim blink As Button = Harness.Ctl(Of Button)(Menu(), "Button7")
                  Harness.WaitFor(Function() blink.ForeColor = Drawing.Color.Red, "blinking")

                  f = Open("Button7", "Form29")
                  Assert.Equal("アサヒノン注10mL", Names(Harness.Ctl(Of DataGridView)(f, "DataGridView3")))
                  Harness.Answer("Yes")
                  ' Button1 answered Yes dismisses the pending drug. The blink stops with black
                  ' text and the label reads 新規登録薬品 again.
                  Harness.Click(f, "Button1")
                  Assert.True(Menu().Enabled)
                  Assert.Equal(Drawing.Color.Black, blink.ForeColor)
                  Assert.Equal("新規登録薬品", blink.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyDrugsOutsideYaksub20()
        Dim home As String = Registered(Today)
        Dim db As String = Harness.Db(home)
        ' コハルン has no 経過措置 date at all (NULL); サクラミン's has passed.
        Zaiko(db, "620001606", "ｺﾊﾙﾝ錠2mg", "10", "錠", Harness.Era(Today), "11.20", Nothing)
        Harness.Sql(db, "UPDATE zaiko SET ""limit"" = 'R01/05/01' WHERE knpplus = '620001101'")
        Harness.RunChild("StockEntryTests.Delete", home)
        ' Only サクラミン remains: コハルン was deleted and サクラミン refused.
        Assert.Equal("620001101", Rows(db, "SELECT knpplus FROM zaiko"))
    End Sub

    Public Shared Sub Delete()
        Start(Sub()
                  Dim f As Form = Open("Button3", "Form13")
                  Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                  ' An empty search lists every zaiko row.
                  Search(f, "", "Button3")
                  Assert.Equal("ｺﾊﾙﾝ錠2mg,ｻｸﾗﾐﾝ錠5mg", Names(grid))
                  ' Row 1, サクラミン, whose 経過措置 date has passed, is shown in light pink.
                  Assert.Equal(Drawing.Color.LightPink, grid.Rows(1).DefaultCellStyle.BackColor)
                  grid.CurrentCell = grid(0, 0)
                  Harness.Answer("Yes", "OK")
                  ' Deleting row 0, コハルン, takes Yes to confirm and OK for the done message, after
                  ' which the grid drops it.
                  Harness.Click(f, "Button2")
                  Assert.Equal("削除しました", Harness.Messages.Last())
                  Assert.Equal("ｻｸﾗﾐﾝ錠5mg", Names(grid))

                  Search(f, "サクラ", "Button3")
                  grid.CurrentCell = grid(0, 0)
                  Harness.Answer("OK")
                  ' サクラミン is refused with one message, starting with the YAKSUB20 text and
                  ' answered OK.
                  Harness.Click(f, "Button2")
                  Assert.StartsWith("YAKSUB20に登録されています", Harness.Messages.Last())
                  Harness.Click(f, "Button1")
                  Assert.True(Menu().Enabled)
              End Sub)
    End Sub

    <Fact>
    Public Sub JanCodesAreEditedAndDeleted()
        Dim home As String = Registered(Today)
        Dim db As String = Harness.Db(home)
        Harness.Sql(db, "INSERT INTO yakhot VALUES ('4987000000011','620001101','ｻｸﾗﾐﾝ錠5mg','100','錠','8.00','10.10',''), ('4987000000028','620001202','ﾐﾄﾞﾘﾉｰﾙ錠20mg','140','錠','20.00','24.50',''), ('4987000000035','660001107','ﾕｳﾋｸﾘｰﾑ1%','10','g','7.00','8.90','')")
        Harness.RunChild("StockEntryTests.JanCodes", home)
        ' The ミドリノール row is gone, and the サクラミン row carries the edited name and 500.
        Assert.Equal("4987000000011,620001101,ｻｸﾗﾐﾝ錠5mg(PTP),500,錠,8.00,10.10,;4987000000035,660001107,ﾕｳﾋｸﾘｰﾑ1%,10,g,7.00,8.90,", Rows(db, "SELECT * FROM yakhot"))
    End Sub

    Public Shared Sub JanCodes()
        Start(Sub()
                  Dim f As Form = Open("Button2", "Form17")
                  Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                  Assert.Equal(3, grid.RowCount)
                  ' Row 1 of the three, the ミドリノール row, is deleted with Yes and OK.
                  grid.CurrentCell = grid(0, 1)
                  Harness.Answer("Yes", "OK")
                  Harness.Click(f, "Button2")
                  Assert.Equal("削除しました", Harness.Messages.Last())
                  Assert.Equal({"ｻｸﾗﾐﾝ錠5mg", "ﾕｳﾋｸﾘｰﾑ1%"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(2).Value)))

                  ' Button3 searches; the one row found is edited as row 0.
                  Search(f, "サクラ", "Button3")
                  Assert.Equal("ｻｸﾗﾐﾝ錠5mg", CStr(grid(2, 0).Value))
                  ' A blank cell blocks the save.
                  Edit(grid, 3, "")
                  ' With column 3 blank, Button4 refuses the save and marks Button3 through the
                  ' ErrorProvider.
                  Press(f, "Button4")
                  Dim errors As ErrorProvider = DirectCast(f.GetType().GetProperty("ErrorProvider1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ErrorProvider)
                  Assert.Equal("セルの空白の箇所に入力してください", errors.GetError(Harness.Ctl(Of Button)(f, "Button3")))
                  ' Column 2 is the name and column 3 the amount, as the saved row in
                  ' JanCodesAreEditedAndDeleted shows.
                  Edit(grid, 2, "ｻｸﾗﾐﾝ錠5mg(PTP)")
                  Edit(grid, 3, "500")
                  Harness.Answer("OK")
                  Press(f, "Button4")
                  Assert.Equal("保存しました", Harness.Messages.Last())
                  Harness.Click(f, "Button1")
                  Assert.True(Menu().Enabled)
              End Sub)
    End Sub

    ' A click moves the focus to the button first.
    Private Shared Sub Press(ByVal f As Form, ByVal button As String)
        ' Moving the focus off the grid ends its open cell edit before the click handler reads the
        ' cells.
        Harness.Ctl(Of Button)(f, button).Focus()
        Application.DoEvents()
        Harness.Click(f, button)
    End Sub

    ' Types into a cell of the first row and leaves the cell, as a user does.
    Private Shared Sub Edit(ByVal grid As DataGridView, ByVal column As Integer, ByVal text As String)
        grid.Focus()
        grid.CurrentCell = grid(column, 0)
        ' BeginEdit(True) selects the cell's text. EditingControl exists only while the edit is
        ' open, and the typed text stays in it until the focus moves.
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        Application.DoEvents()
    End Sub

End Class
