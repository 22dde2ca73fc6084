''' <summary>
''' The lists and masters: 在庫一覧表 (Form5, Form11), 不良在庫一覧表 (Form39, Form40), 分類登録
''' (Form43), 薬価収載品外ﾏｽﾀﾒﾝﾃ (Form44) and 入出庫ﾃﾞｰﾀ確認 (Form45), each from the menu.
''' </summary>
Public Class ListTests

    ''' <summary>Era text of the day n days before today.</summary>
    Private Shared Function D(ByVal n As Integer) As String
        ' n counts back from today, so a negative n gives a future date, as D(-365) does in
        ' Prepare.
        Return Harness.Era(Today.AddDays(-n))
    End Function

    ''' <summary>
    ''' A database in use: the first registration and the first start's conversions done, two
    ''' b_class categories, stock counted 60 days ago, a few receipts and returns; CSV exports go
    ''' to home/csv. The receipt stand-in dispenses 3, 12, 25, 40, 55, 70 and 95 days ago.
    ''' </summary>
    Private Shared Function Prepare() As String
        Dim home As String = Harness.NewHome()
        Dim db As String = Harness.Db(home)
        ' kousin_day is set to the first of last month, the same value a monthly update leaves
        ' behind (compare AssertStockUpdated in MonthlyTests).
        Harness.Sql(db, "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(New Date(Today.Year, Today.Month, 1).AddMonths(-1)))
        ' b_class is created with ids 50 and 51. ClassRegistration empties it again so that its
        ' own adds can take those ids.
        Harness.Sql(db, "CREATE TABLE b_class (id TEXT(50),b_name TEXT(50),b1 TEXT(50),b2 TEXT(50),b3 TEXT(50))")
        Harness.Sql(db, "INSERT INTO b_class VALUES ('50','衛生材料','','',''), ('51','健康食品','','','')")
        ' Each row holds knpplus, name, amount, unit, yakcost, s_cost, [limit] and zaikei. The
        ' insert places z_day, 60 days back, after the unit. zaikei 1, 6, 9, 50 and 99 show in the
        ' list as 内服, 外用, 自費, 衛生材料 and 削除. The limit is a year past for 620001202 and a year ahead
        ' for 620001303.
        For Each r As String() In {
            New String() {"620001101", "ｻｸﾗﾐﾝ錠5mg", "500", "錠", "10.10", "9.00", "", "1"},
            New String() {"620001202", "ﾐﾄﾞﾘﾉｰﾙ錠20mg", "30", "錠", "24.50", "20.00", D(365), "1"},
            New String() {"620001303", "ｿﾗｿﾞｰﾙ細粒10%", "100", "g", "15.30", "12.00", D(-365), "1"},
            New String() {"660001107", "ﾕｳﾋｸﾘｰﾑ1%", "0", "g", "8.90", "7.00", "", "6"},
            New String() {"640001106", "ｱｻﾋﾉﾝ注10mL", "5", "管", "120", "100", "", "99"},
            New String() {"900000109", "院内調製軟膏A", "200", "g", "5.00", "3.00", "", "9"},
            New String() {"620001606", "ｺﾊﾙﾝ錠2mg", "0", "錠", "11.20", "10.00", "", "1"},
            New String() {"B00000001", "ｶﾞｰｾﾞ10枚入", "12", "袋", "300", "200", "", "50"}}
            Harness.Sql(db, "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,'','','','')", r(0), r(1), r(2), r(3), D(60), r(4), r(5), r(6), r(7))
            ' Every drug also gets a tana row under the same code and name.
            Harness.Sql(db, "INSERT INTO tana VALUES (?,?,'','','')", r(0), r(1))
        Next
        ' A drug with no 経過措置 date at all (NULL), listed before the dated ones.
        Harness.Sql(db, "UPDATE zaiko SET [limit] = NULL WHERE knpplus = '620001606'")
        ' Receipts: 100 and 50 of 620001101 at 20 and 5 days back, -10 of 620001303 at 15 days
        ' back, and 12 of B00000001 at 61 days back, one day before z_day.
        Harness.Sql(db, "INSERT INTO go_out VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','100',?,'錠'), ('620001101','ｻｸﾗﾐﾝ錠5mg','50',?,'錠'), ('620001303','ｿﾗｿﾞｰﾙ細粒10%','-10',?,'g'), ('B00000001','ｶﾞｰｾﾞ10枚入','12',?,'袋')", D(20), D(5), D(15), D(61))
        ' B00000001 gets one JAN row in yakhot; no other drug has one.
        Harness.Sql(db, "INSERT INTO yakhot VALUES ('4900000000011','B00000001','ｶﾞｰｾﾞ10枚入','10','袋','200','300','')")
        Directory.CreateDirectory(Path.Combine(home, "csv"))
        ' The ini sets the flags that the one-time start passes write in MonthlyTests, so those
        ' passes are not repeated. It also sends CSV exports to home/csv.
        File.WriteAllText(Path.Combine(home, "weltera_stock", "stock.ini"),
            "[WELTERA_stock]" & vbLf & "b_class_tb_add=ok" & vbLf & "nengou_ck=ok" & vbLf & "sentei_ck=ok" & vbLf &
            "[RPP_stock]" & vbLf & "csv_folder=" & Path.Combine(home, "csv") & vbLf)
        Return home
    End Function

    ''' <summary>The menu after its start, the YAKSUB20 import question answered No.</summary>
    Private Shared Sub StartMenu(ByVal body As Action)
        Harness.Answer("No")
        Harness.Start(body)
    End Sub

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As DataGridView
        Return Harness.Ctl(Of DataGridView)(f, name)
    End Function

    ''' <summary>A user's left click on a row's first visible cell, as the grid gets it from the mouse.
    ''' Mono raises CellClick before it selects the row that is already current: such a row
    ''' (the first one of a list just loaded) takes a second click, as it does for a user here.</summary>
    Private Shared Sub ClickRow(ByVal g As DataGridView, ByVal row As Integer)
        ' The click goes to the first visible column so that hidden columns never take it. First
        ' throws if the grid has no visible column.
        Dim col As Integer = g.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index
        ' The Rectangle is held as Object and read late bound, as in Colour. X+2, Y+2 falls just
        ' inside the cell's top-left corner.
        Dim cell As Object = g.GetCellDisplayRectangle(col, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0)
        ' The protected handlers are invoked by reflection in the order a real click raises them.
        ' OnClick takes plain EventArgs, and the others take the mouse arguments.
        For Each m As String In {"OnMouseDown", "OnClick", "OnMouseClick", "OnMouseUp"}
            GetType(DataGridView).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {If(m = "OnClick", EventArgs.Empty, e)})
        Next
        ' DoEvents lets whatever the handlers posted run before the caller checks the form.
        Application.DoEvents()
    End Sub

    ''' <summary>The text of one column, row by row.</summary>
    Private Shared Function Column(ByVal g As DataGridView, ByVal index As Integer) As String()
        ' Each value goes through CStr, so numbers come back as their text, which lets assertions
        ' compare against string arrays.
        Return g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(index).Value)).ToArray()
    End Function

    ''' <summary>The grid's row whose code (column 0) is code.</summary>
    Private Shared Function Row(ByVal g As DataGridView, ByVal code As String) As DataGridViewRow
        ' Array.IndexOf gives -1 for a code that is not in column 0, and the Rows indexer then
        ' throws.
        Return g.Rows(Array.IndexOf(Column(g, 0), code))
    End Function

    ''' <summary>The name of a row's background colour (late bound: no System.Drawing here).</summary>
    Private Shared Function Colour(ByVal r As DataGridViewRow) As String
        ' Late binding reaches BackColor.Name without a compile-time reference to System.Drawing.
        ' A known colour yields a name such as LightPink.
        Dim style As Object = r.DefaultCellStyle
        Return style.BackColor.Name
    End Function

    <Fact>
    Public Sub StockList()
        Dim home As String = Prepare()
        Harness.RunChild("ListTests.StockListScenario", home)
        ' Single expects exactly one export whose name starts with stock(薬価収載医薬品, the filter left
        ' on at the scenario's end.
        Dim csv() As String = File.ReadAllLines(Directory.GetFiles(Path.Combine(home, "csv"), "stock(薬価収載医薬品,*.csv").Single())
        ' Two header lines, plus one line for each of the five rows that this filter shows.
        Assert.Equal(2 + 5, csv.Length)
        Assert.StartsWith("在庫日：" & D(10) & "終日", csv(0))
        ' The line for 620001101 carries the 502 worked out in the scenario.
        Assert.Contains("""内服"",""620001101"",""ｻｸﾗﾐﾝ錠5mg"",""10.10"",""9.00"",""502"",""錠"",""0"",", csv)
    End Sub

    Public Shared Sub StockListScenario()
        StartMenu(Sub()
                      Dim menu As Form = Harness.FindForm("Form6")
                      Harness.Click(menu, "Button8")
                      Dim f5 As Form = Harness.WaitForm("Form5")
                      ' The stock day is set ten days back.
                      Harness.Ctl(Of DateTimePicker)(f5, "DateTimePicker1").Value = Today.AddDays(-10)
                      Harness.Click(f5, "Button1")
                      Dim f As Form = Harness.WaitForm("Form11")
                      Dim g As DataGridView = Grid(f, "DataGridView1")
                      Assert.Equal("在庫日：" & D(10) & "終日", Harness.Ctl(Of Label)(f, "Label1").Text)
                      ' amount - dispensed + received between z_day (60 days ago) and the day
                      For Each c In {({"620001101", "502", "内服"}), ({"620001303", "90", "内服"}), ({"660001107", "-25", "外用"}),
                                     ({"900000109", "180", "自費"}), ({"B00000001", "12", "衛生材料"}), ({"640001106", "3", "削除"})}
                          ' For 620001101: 500 at z_day, plus the 100 received 20 days back, less
                          ' 98 dispensed, gives 502; the 50 received 5 days back falls after the
                          ' day. 620001303's -10 gives 90. B00000001's receipt at 61 days back
                          ' predates z_day, so it stays at 12.
                          Assert.Equal(c(1), CStr(Row(g, c(0)).Cells(2).Value))
                          ' Column 13 holds the class name shown for each zaikei value.
                          Assert.Equal(c(2), CStr(Row(g, c(0)).Cells(13).Value))
                      Next
                      ' ミドリノール's 経過措置 date lies a year past and shows LightPink. ソラゾール's lies a
                      ' year ahead and shows Yellow.
                      Assert.Equal("LightPink", Colour(Row(g, "620001202")))
                      Assert.Equal("Yellow", Colour(Row(g, "620001303")))
                      Dim cb As ComboBox = Harness.Ctl(Of ComboBox)(f, "ComboBox1")
                      ' Setting the combo's Text refilters the grid at once, with no button press.
                      cb.Text = "衛生材料"
                      Assert.Equal("B00000001", CStr(g(0, 0).Value))
                      Assert.Equal(1, g.RowCount)
                      cb.Text = "削除"
                      Assert.Equal("640001106", CStr(g(0, 0).Value))
                      Assert.Equal(1, g.RowCount)
                      cb.Text = "薬価収載医薬品"
                      ' 薬価収載医薬品 keeps 5 of the 8 drugs, the count the CSV check relies on.
                      Assert.Equal(5, g.RowCount)
                      ' 薬品検索: each click selects the next match; past the last one it says so
                      Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ｰﾙ"
                      ' ソラゾール's row stands above ミドリノール's in the grid, so the two matches are
                      ' selected in that order.
                      For Each expected As String In {"620001303", "620001202"}
                          Harness.Click(f, "Button7")
                          Assert.Equal(expected, CStr(g.SelectedRows(0).Cells(0).Value))
                      Next
                      ' OK dismisses the end-of-search notice raised by the third click.
                      Harness.Answer("OK")
                      Harness.Click(f, "Button7")
                      Assert.Equal("最終行まで検索しました", Harness.Messages.Last())
                      ' Button2 writes the CSV to home/csv, and Yes and OK answer the two dialogs
                      ' it raises.
                      Harness.Answer("Yes", "OK")
                      Harness.Click(f, "Button2")
                      ' Closing asks once more. Yes lets the form close, and the menu is enabled
                      ' again.
                      Harness.Answer("Yes")
                      f.Close()
                      Assert.True(menu.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub DeadStockList()
        Dim home As String = Prepare()
        Harness.RunChild("ListTests.DeadStockScenario", home)
        ' Single expects exactly one dead_stock( export in home/csv.
        Dim csv() As String = File.ReadAllLines(Directory.GetFiles(Path.Combine(home, "csv"), "dead_stock(*.csv").Single())
        Assert.StartsWith("不良在庫一覧 抽出期間：" & D(30) & "～" & D(0), csv(0))
        ' Two header lines, plus the three listed drugs. csv(4) is the last of them, 900000109,
        ' with an empty 経過措置 field.
        Assert.Equal(2 + 3, csv.Length)
        Assert.Equal("""自費"",""900000109"",""院内調製軟膏A"",""5.00"",""3.00"",""180"",""g"","""",", csv(4))
    End Sub

    ''' <summary>Opens Form39 from the menu and sets its period, days before today.</summary>
    Private Shared Function Period(ByVal menu As Form, ByVal start As Integer, ByVal [end] As Integer) As Form
        Harness.Click(menu, "Button15")
        Dim p As Form = Harness.WaitForm("Form39")
        Assert.False(menu.Enabled)
        ' Both dates are offsets back from today, so a start of 30 with an end of 31 puts the
        ' start after the end.
        Harness.Ctl(Of DateTimePicker)(p, "DateTimePicker1").Value = Today.AddDays(-start)
        Harness.Ctl(Of DateTimePicker)(p, "DateTimePicker2").Value = Today.AddDays(-[end])
        Return p
    End Function

    Public Shared Sub DeadStockScenario()
        StartMenu(Sub()
                      Dim menu As Form = Harness.FindForm("Form6")
                      ' Button2 leaves Form39 without listing anything, and the menu is enabled
                      ' again.
                      Harness.Click(Period(menu, 30, 0), "Button2")
                      Assert.True(menu.Enabled)
                      Dim p As Form = Period(menu, 30, 31)
                      Harness.Answer("OK")
                      Harness.Click(p, "Button1")
                      Assert.Equal("開始日が終了日より後になっています", Harness.Messages.Last())
                      ' The refused period opens no Form40.
                      Assert.Null(Harness.FindForm("Form40"))
                      Harness.Ctl(Of DateTimePicker)(p, "DateTimePicker2").Value = Today
                      Harness.Click(p, "Button1")
                      ' no dispensing in the last 30 days; stock at the period's end
                      Dim f As Form = Harness.WaitForm("Form40")
                      Assert.False(menu.Enabled)
                      Assert.Equal("抽出期間：" & D(30) & "～" & D(0), Harness.Ctl(Of Label)(f, "Label1").Text)
                      Dim g As DataGridView = Grid(f, "DataGridView1")
                      Assert.Equal({"620001606", "620001202", "900000109"}, Column(g, 0))
                      ' The stocks 0, 30 and 180 are taken as of the period's end. 900000109
                      ' started at 200 at z_day.
                      Assert.Equal({"0", "30", "180"}, Column(g, 2))
                      ' Button2 exports, with Yes and OK answering its dialogs; closing then needs
                      ' one more Yes.
                      Harness.Answer("Yes", "OK")
                      Harness.Click(f, "Button2")
                      Harness.Answer("Yes")
                      f.Close()
                      Assert.True(menu.Enabled)
                      ' CheckBox1 leaves out stock 0 or less
                      p = Period(menu, 30, 0)
                      Harness.Ctl(Of CheckBox)(p, "CheckBox1").Checked = True
                      Harness.Click(p, "Button1")
                      f = Harness.WaitForm("Form40")
                      g = Grid(f, "DataGridView1")
                      ' With CheckBox1 on, 620001606 and its stock of 0 drop out.
                      Assert.Equal({"620001202", "900000109"}, Column(g, 0))
                  End Sub)
    End Sub

    ''' <summary>The ErrorProvider1 mark a form shows on one of its controls.</summary>
    Private Shared Function Mark(ByVal f As Form, ByVal name As String) As String
        ' ErrorProvider1 is a non-public property of the form, so it is read by reflection.
        ' GetError returns an empty string when the control has no mark.
        Dim ep As ErrorProvider = f.GetType().GetProperty("ErrorProvider1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Return ep.GetError(Harness.Ctl(Of Control)(f, name))
    End Function

    <Fact>
    Public Sub ClassRegistration()
        Dim home As String = Prepare()
        Dim db As String = Harness.Db(home)
        ' With b_class empty, the scenario's first two adds take ids 50 and 51.
        Harness.Sql(db, "DELETE FROM b_class")
        Harness.RunChild("ListTests.ClassScenario", home)
        ' Only 50 and the 98 that the scenario inserts directly remain. 51 was renamed twice and
        ' then deleted.
        Assert.Equal({"50 衛生材料", "98 上限"}, Harness.Sql(db, "SELECT id || ' ' || b_name FROM b_class ORDER BY id").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
    End Sub

    Public Shared Sub ClassScenario()
        StartMenu(Sub()
                      Dim menu As Form = Harness.FindForm("Form6")
                      Harness.Click(menu, "Button16")
                      Dim f As Form = Harness.WaitForm("Form43")
                      Dim g As DataGridView = Grid(f, "DataGridView1")
                      Dim name As TextBox = Harness.Ctl(Of TextBox)(f, "TextBox1")
                      ' Button2 with an empty name is refused, and TextBox1 gets a mark.
                      Harness.Click(f, "Button2")
                      Assert.Equal("入力してください", Mark(f, "TextBox1"))
                      ' Each add is confirmed with one OK, and the ids come out as 50 and 51 in
                      ' that order.
                      For Each n As String In {"衛生材料", "医療材料"}
                          name.Text = n
                          Harness.Answer("OK")
                          Harness.Click(f, "Button2")
                      Next
                      ' A successful add clears the earlier mark.
                      Assert.Equal("", Mark(f, "TextBox1"))
                      Assert.Equal({"50", "51"}, Column(g, 0))
                      ' 編集: the clicked row's name into the box, then renamed
                      Harness.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
                      ' Row 1 is not the current row, so one click picks it.
                      ClickRow(g, 1)
                      Assert.Equal("医療材料", name.Text)
                      name.Text = "医療用品"
                      Harness.Answer("OK")
                      Harness.Click(f, "Button2")
                      ' g(1, 1) is the name column of the second row.
                      Assert.Equal("医療用品", CStr(g(1, 1).Value))
                      ' a name typed with no row picked renames none; after a sort (a header click)
                      ' the row picked is the one renamed
                      name.Text = "医薬部外品"
                      Harness.Click(f, "Button2")
                      Assert.Equal("選択してください", Mark(f, "DataGridView1"))
                      ' The sort goes by character code: 医 comes before 衛, so 医療用品 moves to row 0.
                      ' That row is current after the sort, so it takes the second click.
                      g.Sort(g.Columns(1), ComponentModel.ListSortDirection.Ascending)
                      Assert.Equal({"医療用品", "衛生材料"}, Column(g, 1))
                      ClickRow(g, 0)
                      ClickRow(g, 0)
                      name.Text = "医療材料"
                      Harness.Answer("OK")
                      Harness.Click(f, "Button2")
                      ' After the rename the grid is back in id order: 50 衛生材料, then 51 医療材料.
                      Assert.Equal({"衛生材料", "医療材料"}, Column(g, 1))
                      ' 削除 after a sort: one in use (B00000001 is in 50) stays, an unused one goes
                      Harness.Ctl(Of RadioButton)(f, "RadioButton3").Checked = True
                      ' Sorted by name, row 0 is 51 医療材料 and row 1 is 50 衛生材料.
                      g.Sort(g.Columns(1), ComponentModel.ListSortDirection.Ascending)
                      ClickRow(g, 1)
                      ClickRow(g, 1)
                      Harness.Answer("OK")
                      Harness.Click(f, "Button2")
                      Assert.Equal("この分類は使用中のため削除できません", Harness.Messages.Last())
                      ' After the picks on row 1, row 0 is not current, so one click selects 51.
                      ClickRow(g, 0)
                      Harness.Answer("OK")
                      Harness.Click(f, "Button2")
                      ' The last message is the 削除しますか confirmation, answered OK. 51 is used by no
                      ' zaiko row, so it goes.
                      Assert.Equal("削除しますか", Harness.Messages.Last())
                      Assert.Equal({"衛生材料"}, Column(g, 1))
                      ' none past 98
                      Harness.Sql(Harness.StockMdb, "INSERT INTO b_class VALUES ('98','上限','','','')")
                      ' With 98 taken, the add is refused even though ids 51 to 97 are free.
                      Harness.Ctl(Of RadioButton)(f, "RadioButton1").Checked = True
                      name.Text = "追加"
                      ' Two OKs are queued for the dialogs this add raises; the last of them is
                      ' the limit notice.
                      Harness.Answer("OK", "OK")
                      Harness.Click(f, "Button2")
                      Assert.Equal("登録数上限のため登録できません", Harness.Messages.Last())
                      ' Button1 closes the form after a Yes.
                      Harness.Answer("Yes")
                      Harness.Click(f, "Button1")
                      Assert.True(menu.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub NonListedMaster()
        Dim home As String = Prepare()
        Dim db As String = Harness.Db(home)
        ' Class 52 and item B00000002 give Form44 a second row to sort and, later, to delete along
        ' with its yakhot row.
        Harness.Sql(db, "INSERT INTO b_class VALUES ('52','消毒用品','','','')")
        Harness.Sql(db, "INSERT INTO zaiko VALUES ('B00000002','ｱﾙｺｰﾙ綿','3','箱',?,'250','150','','52','','','','')", D(60))
        Harness.Sql(db, "INSERT INTO yakhot VALUES ('4900000000028','B00000002','ｱﾙｺｰﾙ綿','1','箱','150','250','')")
        Harness.RunChild("ListTests.NonListedScenario", home)
        ' The edit reaches zaiko, tana, go_out and yakhot under the same code: name, unit, both
        ' prices, and zaikei 51 for 健康食品.
        Assert.Equal("ｶﾞｰｾﾞ20枚入|箱|550|380|51", Harness.Scalar(db, "SELECT yakname || '|' || yakunit || '|' || yakcost || '|' || s_cost || '|' || zaikei FROM zaiko WHERE knpplus = 'B00000001'"))
        Assert.Equal("ｶﾞｰｾﾞ20枚入", Harness.Scalar(db, "SELECT yakname FROM tana WHERE knpplus = 'B00000001'"))
        Assert.Equal("ｶﾞｰｾﾞ20枚入|箱", Harness.Scalar(db, "SELECT yakname || '|' || yakunit FROM go_out WHERE knpplus = 'B00000001'"))
        ' yakhot holds the two prices in the other roles: d_price is 380 and yakcost is 550.
        Assert.Equal("ｶﾞｰｾﾞ20枚入|箱|380|550", Harness.Scalar(db, "SELECT yakname || '|' || yakunit || '|' || d_price || '|' || yakcost FROM yakhot WHERE knpplus = 'B00000001'"))
        ' B00000002 is gone from zaiko and from yakhot.
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM zaiko WHERE knpplus = 'B00000002'"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM yakhot WHERE knpplus = 'B00000002'"))
    End Sub

    Public Shared Sub NonListedScenario()
        StartMenu(Sub()
                      Dim menu As Form = Harness.FindForm("Form6")
                      Harness.Click(menu, "Button18")
                      Dim f As Form = Harness.WaitForm("Form44")
                      Dim g As DataGridView = Grid(f, "DataGridView3")
                      ' The rows start in code order.
                      Assert.Equal({"B00000001", "B00000002"}, Column(g, 0))
                      ' after a sort (a header click) the clicked row is the one edited
                      g.Sort(g.Columns(1), ComponentModel.ListSortDirection.Ascending)
                      ' Half-width ｱ sorts before ｶ, so B00000002 moves above B00000001.
                      Assert.Equal({"B00000002", "B00000001"}, Column(g, 0))
                      ' Row 1 is not current after the sort, so one click loads it into the boxes.
                      ClickRow(g, 1)
                      Dim boxes() As String = {"TextBox2", "TextBox3", "TextBox4", "TextBox5"}
                      ' TextBox2 to TextBox5 take the name, unit, yakcost and s_cost; 300 and 200
                      ' are the values set in Prepare.
                      Assert.Equal({"ｶﾞｰｾﾞ10枚入", "袋", "300", "200"}, boxes.Select(Function(b) Harness.Ctl(Of TextBox)(f, b).Text))
                      Assert.Equal("衛生材料", Harness.Ctl(Of ComboBox)(f, "ComboBox1").Text)
                      ' an empty 商品名 or 包装単位 is refused with its mark
                      Harness.Ctl(Of TextBox)(f, "TextBox2").Text = ""
                      Harness.Ctl(Of TextBox)(f, "TextBox3").Text = ""
                      ' One Button3 click marks both empty fields, each with its own text.
                      Harness.Click(f, "Button3")
                      Assert.Equal("商品名を入力してください", Mark(f, "TextBox2"))
                      Assert.Equal("包装単位を入力してください", Mark(f, "TextBox3"))
                      For i As Integer = 0 To 3
                          Harness.Ctl(Of TextBox)(f, boxes(i)).Text = {"ｶﾞｰｾﾞ20枚入", "箱", "550", "380"}(i)
                      Next
                      ' 健康食品 is class 51, so saving writes zaikei 51.
                      Harness.Ctl(Of ComboBox)(f, "ComboBox1").Text = "健康食品"
                      Harness.Answer("OK")
                      Harness.Click(f, "Button3")
                      ' The queued OK answered the 修正しますか confirmation.
                      Assert.Equal("修正しますか", Harness.Messages.Last())
                      ' 削除 mode: the row found by 商品検索 goes, with its yakhot row
                      Harness.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
                      ' Switching to 削除 puts the grid back in code order.
                      Assert.Equal({"B00000001", "B00000002"}, Column(g, 0))
                      Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ｱﾙｺｰﾙ"
                      ' Button1 searches for ｱﾙｺｰﾙ and Button3 deletes the row it found; the two
                      ' OKs answer the dialogs along the way.
                      Harness.Answer("OK", "OK")
                      Harness.Click(f, "Button1")
                      Harness.Click(f, "Button3")
                      Assert.Equal({"B00000001"}, Column(g, 0))
                      Harness.Answer("Yes")
                      Harness.Click(f, "Button2")
                      Assert.True(menu.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub GoodsInOutCheck()
        Dim home As String = Prepare()
        Harness.RunChild("ListTests.GoodsInOutScenario", home)
        ' The export of 620001101's ALL list: two header lines and its two receipts, the newest
        ' first.
        Dim csv() As String = File.ReadAllLines(Directory.GetFiles(Path.Combine(home, "csv"), "入出庫ﾃﾞｰﾀ(ALL,*.csv").Single())
        Assert.Equal(2 + 2, csv.Length)
        Assert.Equal("""" & D(5) & """,""620001101"",""ｻｸﾗﾐﾝ錠5mg"",""50"",""錠"",", csv(2))
    End Sub

    Public Shared Sub GoodsInOutScenario()
        StartMenu(Sub()
                      Dim menu As Form = Harness.FindForm("Form6")
                      Harness.Click(menu, "Button17")
                      Dim f As Form = Harness.WaitForm("Form45")
                      Dim g As DataGridView = Grid(f, "DataGridView2")
                      ' The start is 30 days back, so the 12 received 61 days back falls outside
                      ' the period.
                      Harness.Ctl(Of DateTimePicker)(f, "DateTimePicker1").Value = Today.AddDays(-30)
                      ' no drug: ALL, 入庫 (0 or more), 出庫 (negative, pink under ALL)
                      Harness.Click(f, "Button3")
                      ' Dates come newest first: the 50 at 5 days back, the -10 at 15, and the 100
                      ' at 20.
                      Assert.Equal({D(5), D(15), D(20)}, Column(g, 3))
                      ' Row 1 is the -10 entry from 15 days back, the only negative one.
                      Assert.Equal("LightPink", Colour(g.Rows(1)))
                      Harness.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
                      Harness.Click(f, "Button3")
                      Assert.Equal({D(5), D(20)}, Column(g, 3))
                      Harness.Ctl(Of RadioButton)(f, "RadioButton3").Checked = True
                      Harness.Click(f, "Button3")
                      Assert.Equal({D(15)}, Column(g, 3))
                      ' one drug, picked from the search
                      Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "サクラ"
                      Harness.Click(f, "Button1")
                      ClickRow(Grid(f, "DataGridView1"), 0)
                      ClickRow(Grid(f, "DataGridView1"), 0)
                      Harness.Answer("OK")
                      ' 出庫 is still selected, and 620001101 has no negative entry, so nothing is
                      ' listed.
                      Harness.Click(f, "Button3")
                      Assert.Equal("入出庫履歴はありません", Harness.Messages.Last())
                      Harness.Ctl(Of RadioButton)(f, "RadioButton1").Checked = True
                      Harness.Click(f, "Button3")
                      ' Under ALL, the pick shows only 620001101's receipts from 5 and 20 days
                      ' back.
                      Assert.Equal({D(5), D(20)}, Column(g, 3))
                      ' The Yes and OK for the export's dialogs are queued before Button4 is
                      ' clicked.
                      Harness.Answer("Yes", "OK")
                      Harness.Click(f, "Button4")
                      ' a new search drops the pick until a row of the new list is clicked
                      Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ｿﾗｿﾞ"
                      Harness.Click(f, "Button1")
                      ' Without a pick, the list covers every drug again.
                      Harness.Click(f, "Button3")
                      Assert.Equal({D(5), D(15), D(20)}, Column(g, 3))
                      ClickRow(Grid(f, "DataGridView1"), 0)
                      ClickRow(Grid(f, "DataGridView1"), 0)
                      Harness.Click(f, "Button3")
                      ' ソラゾール's only entry is the -10 from 15 days back.
                      Assert.Equal({D(15)}, Column(g, 3))
                      ' CLEAR once the end is last month and the start picker took it as its limit
                      Dim start As DateTimePicker = Harness.Ctl(Of DateTimePicker)(f, "DateTimePicker1")
                      start.Value = New Date(Today.Year, Today.Month, 1).AddMonths(-1)
                      Harness.Ctl(Of DateTimePicker)(f, "DateTimePicker2").Value = start.Value
                      ' OnMouseHover is raised by reflection in place of a real pointer resting on
                      ' the picker.
                      GetType(Control).GetMethod("OnMouseHover", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(start, {EventArgs.Empty})
                      Harness.Click(f, "Button5")
                      ' After Button5, the start is the first of the current month.
                      Assert.Equal(New Date(Today.Year, Today.Month, 1), start.Value)
                      Harness.Answer("Yes")
                      Harness.Click(f, "Button2")
                      Assert.True(menu.Enabled)
                  End Sub)
    End Sub

End Class
