''' <summary>バーコード入力 (Form15) and the unknown-JAN registration (Form16), opened from the menu.</summary>
Public Class BarcodeTests

    ' サクラミン's JAN is in yakhot; コハルン's and ソラゾール's only in the MEDIS file.
    Const Sakuramin As String = "4987000000011"

    ''' <summary>A database past its first registration: サクラミン stocked, in yakhot and waiting in sinki.</summary>
    Private Shared Function Prepare(ByVal medis As Boolean) As String
        ' Marking kousin row 1 with shoki '1' and today's kousin_day is what puts the database
        ' past its first registration; the rows below then place サクラミン in zaiko, sinki, tana and
        ' yakhot, all under the one code 620001101.
        Dim home As String = Harness.NewHome()
        Dim db As String = Harness.Db(home)
        Harness.Sql(db, "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        Harness.Sql(db, "INSERT INTO zaiko VALUES ('620001101','サクラミン錠5mg','50','錠',?,'10.10','','','1','','','','')", Harness.Era(Today))
        Harness.Sql(db, "INSERT INTO sinki VALUES ('620001101','サクラミン錠5mg','0','錠',?,'10.10','','','1')", Harness.Era(Today))
        Harness.Sql(db, "INSERT INTO tana VALUES ('620001101','サクラミン錠5mg','','','')")
        ' Sakuramin is bound as yakhot's first value, its JAN, so a scan of that constant is found
        ' in yakhot; the other JANs used in these tests get no yakhot row here, and the tests rely
        ' on that.
        Harness.Sql(db, "INSERT INTO yakhot VALUES (?,'620001101','サクラミン錠5mg','100','錠','8.00','10.10','')", Sakuramin)
        ' With medis False no master text file is written at all, which is the case NoMedisFile
        ' runs on.
        If medis Then
            ' MEDIS layout: 5 JAN, 8 the master's code, 11 name, 17 package quantity, 18 unit.
            Dim lines As New List(Of String)
            ' The first array is the header line and is written exactly like the two data rows.
            For Each d As String() In {New String() {"JANコード", "基金コード", "販売名", "包装数量", "包装単位"},
                                       New String() {"4987000000028", "620001606", "コハルン錠２ｍｇ", "100", "錠"},
                                       New String() {"4987000000035", "620001303", "ソラゾール細粒１０％", "500", "g"}}
                ' f(19) has twenty slots, 0 to 19; the unset ones are Nothing, which concatenates
                ' as an empty string, so each line comes out as twenty quoted fields with only
                ' slots 5, 8, 11, 17 and 18 filled.
                Dim f(19) As String
                f(5) = d(0) : f(8) = d(1) : f(11) = d(2) : f(17) = d(3) : f(18) = d(4)
                lines.Add(String.Join(",", f.Select(Function(x) """" & x & """")))
            Next
            ' The lines are encoded in Shift-JIS and written into the weltera_stock folder under
            ' the home.
            File.WriteAllLines(Path.Combine(home, "weltera_stock", "MEDIS20241201.TXT"), lines, Text.Encoding.GetEncoding("Shift-JIS"))
        End If
        Return home
    End Function

    Private Shared Function OpenForm15() As Form
        ' Form15 is opened the way a user does, with Button4 on the Form6 menu, rather than being
        ' built directly.
        Harness.Click(Harness.FindForm("Form6"), "Button4")
        Return Harness.WaitForm("Form15")
    End Function

    Private Shared Sub Scan(ByVal f As Form, ByVal code As String)
        ' A scan is imitated by setting TextBox1's text and clicking Button1; no key events are
        ' sent, so key handlers on TextBox1 do not run here.
        Harness.Ctl(Of TextBox)(f, "TextBox1").Text = code
        Harness.Click(f, "Button1")
    End Sub

    ''' <summary>
    ''' DataGridView3 holds the lines accepted with Button2; the tests read its row count and its
    ''' cells in columns 6 and 7.
    ''' </summary>
    Private Shared Function Grid(ByVal f As Form) As DataGridView
        Return Harness.Ctl(Of DataGridView)(f, "DataGridView3")
    End Function

    Private Shared Function Box(ByVal f As Form, ByVal name As String) As String
        Return Harness.Ctl(Of Control)(f, name).Text
    End Function

    ''' <summary>Keys as the keyboard sends them to the control with the focus. SendKeys sends to the active window, which Xvfb without a window manager never has.</summary>
    Private Shared Sub Type(ByVal c As Control, ByVal keys As String)
        ' SendKeys' non-public Parse fills a non-public static queue of key events, and
        ' XplatUI.SendInput delivers that queue to the given handle, so the keys reach the control
        ' itself and not whatever window is active.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        GetType(SendKeys).GetMethod("Parse", flags).Invoke(Nothing, {keys})
        Dim queue As Collections.Queue = DirectCast(GetType(SendKeys).GetField("keys", flags).GetValue(Nothing), Collections.Queue)
        GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("SendInput", flags).Invoke(Nothing, {c.Handle, queue})
        ' Clearing the shared queue after sending means each call sends only its own keys.
        queue.Clear()
        ' DoEvents lets the form handle the delivered key messages before the caller checks focus
        ' or text.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ScanFromYakhotAndMedisThenSave()
        Dim home As String = Prepare(True)
        ' The form steps run in ScanAndSave, named by class and method and given the home; the
        ' tables are read only after RunChild returns, so these checks see what the program saved.
        Harness.RunChild("BarcodeTests.ScanAndSave", home)
        Dim db As String = Harness.Db(home)
        For Each t As String In {"go_out", "all_go_out"}
            ' Both tables must hold the same two rows: サクラミン at its yakhot quantity of 100, and
            ' コハルン at 300, the count 3 typed into the grid times its pack of 100; ソラゾール was
            ' deleted from the grid, hence a count of 2.
            Assert.Equal("100|" & Harness.Era(Today), Harness.Scalar(db, "SELECT amount || '|' || in_day FROM " & t & " WHERE knpplus = '620001101'"))
            Assert.Equal("300", Harness.Scalar(db, "SELECT amount FROM " & t & " WHERE knpplus = '620001606'"))
            Assert.Equal("2", Harness.Scalar(db, "SELECT count(*) FROM " & t))
        Next
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM sinki"))
        ' The master's full-width name コハルン錠２ｍｇ is stored in zaiko in half-width form.
        Assert.Equal("ｺﾊﾙﾝ錠2mg|11.20|1", Harness.Scalar(db, "SELECT yakname || '|' || yakcost || '|' || zaikei FROM zaiko WHERE knpplus = '620001606'"))
        Assert.Equal("1", Harness.Scalar(db, "SELECT count(*) FROM tana WHERE knpplus = '620001606'"))
        ' A line found through the master file adds no yakhot row, so only the row inserted by
        ' Prepare remains.
        Assert.Equal("1", Harness.Scalar(db, "SELECT count(*) FROM yakhot"))
    End Sub

    Public Shared Sub ScanAndSave()
        Harness.Start(Sub()
                          Dim f As Form = OpenForm15()
                          Scan(f, Sakuramin)
                          ' The yakhot hit fills the box the test reads as the price with 8.00,
                          ' the price in the yakhot row, and not zaiko's 10.10.
                          Assert.Equal({"620001101", "サクラミン錠5mg", "100", "8.00"}, {Box(f, "TextBox3"), Box(f, "TextBox4"), Box(f, "TextBox6"), Box(f, "TextBox8")})
                          Harness.Click(f, "Button2")
                          ' A GTIN-14 of コハルン: indicator digit first, its own check digit last.
                          Scan(f, "14987000000025")
                          ' Dropping the leading 1 and the last digit of 14987000000025 leaves
                          ' 498700000002, the first twelve digits of コハルン's JAN 4987000000028 in
                          ' the master file, which is the line that yields 620001606 here.
                          Assert.Equal({"620001606", "11.20", "100", "錠"}, {Box(f, "TextBox3"), Box(f, "TextBox5"), Box(f, "TextBox6"), Box(f, "TextBox7")})
                          Harness.Click(f, "Button2")
                          ' Column 7 is the count; 3 here becomes the 300 checked in go_out
                          ' afterwards.
                          Grid(f).Item(7, 1).Value = "3"
                          Scan(f, "4987000000035")
                          Harness.Click(f, "Button2")
                          Assert.Equal("R81/03/31", Grid(f).Item(6, 2).Value)
                          Grid(f).CurrentCell = Grid(f).Item(1, 2)
                          ' Answers are set up before the click that raises the message box,
                          ' because that click does not return until the box is answered.
                          Harness.Answer("Yes")
                          Harness.Click(f, "Button5")
                          Assert.Equal(2, Grid(f).RowCount)
                          ' Button3 clears only TextBox1, even with partial text in it; the grid
                          ' keeps its two rows until Button4 saves them.
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "4987"
                          Harness.Click(f, "Button3")
                          Assert.Equal("", Box(f, "TextBox1"))
                          ' Saving asks twice, a Yes to confirm and an OK once done, and then
                          ' empties the grid.
                          Harness.Answer("Yes", "OK")
                          Harness.Click(f, "Button4")
                          Assert.Equal(0, Grid(f).RowCount)
                          Scan(f, Sakuramin)
                          Harness.Click(f, "Button2")
                          Harness.Answer("Yes")
                          ' Button7 discards the grid after a Yes, so this second サクラミン line is
                          ' never saved and go_out keeps 100 for it.
                          Harness.Click(f, "Button7")
                          Assert.Equal(0, Grid(f).RowCount)
                          Harness.Click(f, "Button6")
                          ' Closing Form15 re-enables the menu; WaitFor is used because that
                          ' happens after the click returns.
                          Harness.WaitFor(Function() Harness.FindForm("Form6").Enabled, "menu enabled")
                      End Sub)
    End Sub

    <Fact>
    Public Sub UnknownJanRegisteredBothWays()
        Dim home As String = Prepare(True)
        Harness.RunChild("BarcodeTests.RegisterBothWays", home)
        Dim db As String = Harness.Db(home)
        ' The registration keys the new JAN to コハルン's code, with souryou 100 from TextBox6 and
        ' d_price 9 from TextBox5.
        Assert.Equal("620001606|ｺﾊﾙﾝ錠2mg|100|錠|9|11.20", Harness.Scalar(db, "SELECT knpplus || '|' || yakname || '|' || souryou || '|' || yakunit || '|' || d_price || '|' || yakcost FROM yakhot WHERE jan_code = '4987000000042'"))
        ' An item not on the price list uses its own GTIN-14 as knpplus, with unit, prices and
        ' quantity as typed on Form16.
        Assert.Equal("14900000000057|ハルカゼサポート|1|個|300|500", Harness.Scalar(db, "SELECT knpplus || '|' || yakname || '|' || souryou || '|' || yakunit || '|' || d_price || '|' || yakcost FROM yakhot WHERE jan_code = '14900000000057'"))
        Assert.Equal("3", Harness.Scalar(db, "SELECT count(*) FROM yakhot"))
        Assert.Equal("1|11.20|9", Harness.Scalar(db, "SELECT zaikei || '|' || yakcost || '|' || s_cost FROM zaiko WHERE knpplus = '620001606'"))
        ' zaikei 50 shows that index 0 of ComboBox1 is the first of the two b_class rows inserted
        ' by RegisterBothWays.
        Assert.Equal("50|500|300", Harness.Scalar(db, "SELECT zaikei || '|' || yakcost || '|' || s_cost FROM zaiko WHERE knpplus = '14900000000057'"))
        Assert.Equal("2", Harness.Scalar(db, "SELECT count(*) FROM tana WHERE knpplus IN ('620001606', '14900000000057')"))
        ' knpplus is compared as text, so '620001606' sorts after '14900000000057' and DESC lists
        ' コハルン's 100 before the other item's 1.
        Assert.Equal("100,1", Harness.Scalar(db, "SELECT group_concat(amount) FROM (SELECT amount FROM go_out ORDER BY knpplus DESC)"))
    End Sub

    Public Shared Sub RegisterBothWays()
        Harness.Start(Sub()
                          ' b_class is filled in the StockMdb database, not the home database, so
                          ' that Form16's ComboBox1 has entries to choose from.
                          Harness.Sql(Harness.StockMdb, "INSERT INTO b_class VALUES ('50','衛生材料','','',''), ('51','サプリメント','','','')")
                          Dim f As Form = OpenForm15()
                          ' A drug on the price list, found by its name in the master.
                          Scan(f, "4987000000042")
                          Dim r As Form = Harness.WaitForm("Form16")
                          ' Form15 stays disabled for as long as Form16 is open.
                          Assert.False(f.Enabled)
                          Harness.Ctl(Of TextBox)(r, "TextBox1").Text = "コハルン"
                          Harness.Click(r, "Button1")
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(r, "DataGridView1")
                          Assert.Equal(1, g.RowCount)
                          g.CurrentCell = g.Item(1, 0)
                          Harness.Ctl(Of TextBox)(r, "TextBox6").Text = "100"
                          Harness.Ctl(Of TextBox)(r, "TextBox5").Text = "9"
                          Harness.Click(r, "Button2")
                          ' Button2 on Form16 closes it, re-enables Form15 and copies the
                          ' registered values into Form15's boxes.
                          Assert.True(r.IsDisposed AndAlso f.Enabled)
                          Assert.Equal({"620001606", "ｺﾊﾙﾝ錠2mg", "11.20", "100", "錠", "9"}, {Box(f, "TextBox3"), Box(f, "TextBox4"), Box(f, "TextBox5"), Box(f, "TextBox6"), Box(f, "TextBox7"), Box(f, "TextBox8")})
                          Harness.Click(f, "Button2")
                          ' A GTIN-14 of an item not on the price list, with its 分類.
                          Scan(f, "14900000000057")
                          r = Harness.WaitForm("Form16")
                          ' RadioButton2 switches Form16 to an item not on the price list, whose
                          ' name, unit, prices and quantity are typed by hand.
                          Harness.Ctl(Of RadioButton)(r, "RadioButton2").Checked = True
                          For Each v As String() In {New String() {"TextBox2", "ハルカゼサポート"}, New String() {"TextBox3", "個"}, New String() {"TextBox4", "500"}, New String() {"TextBox5", "300"}, New String() {"TextBox6", "1"}}
                              Harness.Ctl(Of TextBox)(r, v(0)).Text = v(1)
                          Next
                          Harness.Ctl(Of ComboBox)(r, "ComboBox1").SelectedIndex = 0
                          Harness.Click(r, "Button2")
                          Harness.Click(f, "Button2")
                          Harness.Answer("Yes", "OK")
                          Harness.Click(f, "Button4")
                          ' Found directly on the next scan; a cancelled registration writes nothing.
                          Scan(f, "4987000000042")
                          Assert.Equal("620001606", Box(f, "TextBox3"))
                          Scan(f, "14900000000057")
                          Assert.Equal("ハルカゼサポート", Box(f, "TextBox4"))
                          ' 4987000000066 is unknown too; cancelling Form16 with Button3
                          ' re-enables Form15 and adds nothing, which the yakhot count of 3
                          ' confirms.
                          Scan(f, "4987000000066")
                          Harness.Click(Harness.WaitForm("Form16"), "Button3")
                          Assert.True(f.Enabled)
                          Harness.Click(f, "Button6")
                          Harness.Click(Harness.FindForm("Form6"), "Button2")
                          Dim list As DataGridView = Harness.Ctl(Of DataGridView)(Harness.WaitForm("Form17"), "DataGridView1")
                          ' Form17's list shows the three yakhot rows: サクラミン's and the two
                          ' registered here.
                          Assert.Equal(3, list.RowCount)
                      End Sub)
    End Sub

    <Fact>
    Public Sub RegistrationLeftUnusedWritesNoYakhot()
        Dim home As String = Prepare(True)
        Harness.RunChild("BarcodeTests.RegisterThenClear", home)
        Dim db As String = Harness.Db(home)
        ' Although a registration is completed twice, neither one is used for a line, so yakhot
        ' keeps only the row from Prepare.
        Assert.Equal("1", Harness.Scalar(db, "SELECT count(*) FROM yakhot"))
    End Sub

    Public Shared Sub RegisterThenClear()
        Harness.Start(Sub()
                          Dim f As Form = OpenForm15()
                          ' The first pass clears the registered values with Button3; the second
                          ' goes straight on to the next scan.
                          For Each clear As Boolean In {True, False}
                              Scan(f, "4987000000042")
                              Dim r As Form = Harness.WaitForm("Form16")
                              Harness.Click(r, "Button1")
                              Dim g As DataGridView = Harness.Ctl(Of DataGridView)(r, "DataGridView1")
                              g.CurrentCell = g.Item(1, 0)
                              Harness.Click(r, "Button2")
                              If clear Then Harness.Click(f, "Button3")
                              ' The registration is left unused (CLEAR, or straight to the next scan): an ordinary
                              ' scan and 決定 follow.
                              Scan(f, Sakuramin)
                              Harness.Click(f, "Button2")
                          Next
                          ' Each pass adds one サクラミン line; the registered コハルン never reaches the
                          ' grid.
                          Assert.Equal(2, Grid(f).RowCount)
                      End Sub)
    End Sub

    <Fact>
    Public Sub OpensWithoutMedisFileChecksFieldsAndAsksBeforeClosing()
        Dim home As String = Prepare(False)
        Harness.RunChild("BarcodeTests.NoMedisFile", home)
        Assert.Equal("620001606", Harness.Scalar(Harness.Db(home), "SELECT knpplus FROM yakhot WHERE jan_code = '4987000000042'"))
    End Sub

    Public Shared Sub NoMedisFile()
        Harness.Start(Sub()
                          Dim f As Form = OpenForm15()
                          ' ErrorProvider1 is read through reflection as a non-public instance
                          ' property, which is how a Friend WithEvents member of a VB form is
                          ' exposed.
                          Dim marks As ErrorProvider = DirectCast(f.GetType().GetProperty("ErrorProvider1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ErrorProvider)
                          ' Button2 with every box empty must put error marks on TextBox1 and
                          ' TextBox3.
                          Harness.Click(f, "Button2")
                          Assert.NotEqual("", marks.GetError(Harness.Ctl(Of TextBox)(f, "TextBox1")))
                          Assert.NotEqual("", marks.GetError(Harness.Ctl(Of TextBox)(f, "TextBox3")))
                          Scan(f, Sakuramin)
                          ' With the quantity emptied, 決定 is refused: TextBox6 gets a mark,
                          ' TextBox3 has none because the scan filled it, and no row is added.
                          Harness.Ctl(Of TextBox)(f, "TextBox6").Text = ""
                          Harness.Click(f, "Button2")
                          Assert.NotEqual("", marks.GetError(Harness.Ctl(Of TextBox)(f, "TextBox6")))
                          Assert.Equal("", marks.GetError(Harness.Ctl(Of TextBox)(f, "TextBox3")))
                          Assert.Equal(0, Grid(f).RowCount)
                          Harness.Ctl(Of TextBox)(f, "TextBox6").Text = "100"
                          Harness.Click(f, "Button2")
                          Assert.Equal(1, Grid(f).RowCount)
                          ' A code in neither yakhot nor a MEDIS file goes to Form16 and is registered there.
                          Scan(f, "4987000000042")
                          Dim r As Form = Harness.WaitForm("Form16")
                          Harness.Ctl(Of TextBox)(r, "TextBox1").Text = "コハルン"
                          Harness.Click(r, "Button1")
                          Harness.Ctl(Of DataGridView)(r, "DataGridView1").CurrentCell = Harness.Ctl(Of DataGridView)(r, "DataGridView1").Item(1, 0)
                          ' Only TextBox6 is filled this time; the outer test checks just the
                          ' knpplus stored for the JAN.
                          Harness.Ctl(Of TextBox)(r, "TextBox6").Text = "100"
                          Harness.Click(r, "Button2")
                          Harness.Click(f, "Button2")
                          Assert.Equal(2, Grid(f).RowCount)
                          ' A count other than the default, typed key by key, stays in the count box; Enter goes on to 決定.
                          Scan(f, Sakuramin)
                          Dim count As TextBox = Harness.Ctl(Of TextBox)(f, "TextBox2")
                          count.Focus()
                          count.SelectAll()
                          Type(count, "12")
                          Assert.True(count.Focused)
                          Type(count, "{ENTER}")
                          Assert.True(Harness.Ctl(Of Button)(f, "Button2").Focused)
                          Harness.Click(f, "Button2")
                          ' Column 7 of the new row must hold the typed 12 and not the default
                          ' count.
                          Assert.Equal("12", Grid(f).Item(7, 2).Value)
                          ' A No keeps Form15 open with the menu still disabled; the following Yes
                          ' closes it and re-enables the menu.
                          Harness.Answer("No")
                          Harness.Click(f, "Button6")
                          Assert.True(f.Visible AndAlso Not Harness.FindForm("Form6").Enabled)
                          Harness.Answer("Yes")
                          Harness.Click(f, "Button6")
                          Assert.True(f.IsDisposed AndAlso Harness.FindForm("Form6").Enabled)
                      End Sub)
    End Sub

End Class
