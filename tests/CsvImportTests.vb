''' <summary>CSV取込 (Form21 with Form22) and 納入価取込 (Form33), each from the menu on a made-up Shift-JIS file.</summary>
Public Class CsvImportTests

    ''' <summary>A registered database with サクラミン and ユウヒクリーム stocked (zaiko and tana as Form37 writes them) and サクラミン in sinki.</summary>
    Private Shared Function StockedHome() As String
        Dim home As String = Harness.NewHome()
        Dim db As String = Harness.Db(home)
        Harness.Sql(db, "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        ' Unlike BarcodeTests, the names here are stored in half-width form.
        Harness.Sql(db, "INSERT INTO zaiko VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','50','錠',?,'10.10','','','1','','','','')", Harness.Era(Today))
        Harness.Sql(db, "INSERT INTO zaiko VALUES ('660001107','ﾕｳﾋｸﾘｰﾑ1%','20','g',?,'8.90','','','6','','','','')", Harness.Era(Today))
        Harness.Sql(db, "INSERT INTO tana VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','','',''), ('660001107','ﾕｳﾋｸﾘｰﾑ1%','','','')")
        Harness.Sql(db, "INSERT INTO sinki VALUES ('620001101','ｻｸﾗﾐﾝ錠5mg','0','錠',?,'10.10','','','1')", Harness.Era(Today))
        Return home
    End Function

    Private Shared Sub WriteSjis(ByVal file As String, ByVal ParamArray lines() As String)
        ' Each line is written in Shift-JIS, the encoding the import forms are fed.
        IO.File.WriteAllLines(file, lines, Text.Encoding.GetEncoding("Shift-JIS"))
    End Sub

    ''' <summary>A double-click on the first row as the grid takes one: down, double-click, up.</summary>
    Private Shared Sub DoubleClick(ByVal grid As DataGridView)
        ' The event point lies 2 pixels inside cell (1, 0), so the grid takes the clicks as
        ' falling on the first row.
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(1, 0, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 2, cell.X + 2, cell.Y + 2, 0)
        For Each m As String In {"OnMouseDown", "OnDoubleClick", "OnMouseUp"}
            ' The protected handlers are called in order down, double-click, up; OnDoubleClick is
            ' looked up with an EventArgs parameter, and the same MouseEventArgs is passed to it
            ' since that type derives from EventArgs.
            grid.GetType().GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {If(m = "OnDoubleClick", GetType(EventArgs), GetType(MouseEventArgs))}, Nothing).Invoke(grid, {e})
        Next
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CsvReceiptsAreBookedAndListed()
        Dim home As String = StockedHome()
        ' A stocked drug, one not stocked whose 経過措置 has passed, a code the master lacks, and a
        ' line without the 数量 column, which is left out.
        WriteSjis(Path.Combine(home, "nyuka.csv"), "620001101,サクラミン,100", "620001202,ミドリノール,20", "999999999,コハルン錠,30", "620001303,ソラゾール")
        Harness.RunChild("CsvImportTests.BookCsv", home)
        Dim db As String = Harness.Db(home)
        Dim t As DataTable = Harness.Sql(db, "SELECT knpplus, amount, in_day FROM all_go_out ORDER BY knpplus")
        ' 620001606 with 30 comes from the 999999999 line once matched to コハルン through Form22;
        ' rows are ordered by knpplus as text.
        Assert.Equal({"620001101 100", "620001202 20", "620001606 30"}, t.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)).ToArray())
        Assert.All(t.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(Harness.Era(Today), r(2)))
        Assert.Equal("3", Harness.Scalar(db, "SELECT count(*) FROM go_out"))
        ' The new drugs get zaiko (price 0 once the 経過措置 has passed) and tana; the stocked one leaves sinki.
        Assert.Equal("0 1 R06/03/31", Harness.Scalar(db, "SELECT yakcost || ' ' || zaikei || ' ' || ""limit"" FROM zaiko WHERE knpplus = '620001202'"))
        Assert.Equal("11.20 1", Harness.Scalar(db, "SELECT yakcost || ' ' || zaikei FROM zaiko WHERE knpplus = '620001606'"))
        ' Four tana rows: the two stocked drugs plus the two taken in new.
        Assert.Equal("4", Harness.Scalar(db, "SELECT count(*) FROM tana"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM sinki"))
    End Sub

    Public Shared Sub BookCsv()
        Harness.Start(Sub()
                          Harness.Click(Harness.FindForm("Form6"), "Button5")
                          Dim f As Form = Harness.WaitForm("Form21")
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = Path.Combine(Harness.Home, "nyuka.csv")
                          Harness.Click(f, "Button2")
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                          ' The line without a 数量 column is dropped on loading, leaving three rows
                          ' in file order.
                          Assert.Equal(3, g.RowCount)
                          Assert.Equal("錠", g.Item(3, 0).Value)
                          ' Row 1 is ミドリノール, the drug past its 経過措置, and is highlighted; row 2,
                          ' the unmatched code, has no unit.
                          Assert.Equal("LightPink", g.Rows(1).DefaultCellStyle.BackColor.Name)
                          Assert.Equal("", Convert.ToString(g.Item(3, 2).Value))
                          ' Refused while a row is unmatched.
                          Harness.Answer("OK")
                          Harness.Click(f, "Button5")
                          ' The unknown line is matched through Form22, by a double-click.
                          g.CurrentCell = g.Item(0, 2)
                          Harness.Click(f, "Button3")
                          Assert.False(f.Enabled)
                          Dim s As Form = Harness.WaitForm("Form22")
                          Harness.Ctl(Of TextBox)(s, "TextBox1").Text = "ｺﾊﾙﾝ"
                          Harness.Click(s, "Button1")
                          ' A double-click on the grid found before a row is chosen (on its header) does nothing.
                          Dim found As DataGridView = Harness.Ctl(Of DataGridView)(s, "DataGridView3")
                          ' OnDoubleClick is called with no mouse position, so no row is hit and
                          ' Form22 must stay open.
                          found.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(found, {EventArgs.Empty})
                          Assert.True(s.Visible)
                          DoubleClick(found)
                          ' Form21 is re-enabled only once Form22 closes after the match, hence
                          ' the wait.
                          Harness.WaitFor(Function() f.Enabled, "Form21 enabled")
                          Assert.Equal("620001606", g.Item(0, 2).Value)
                          Assert.Equal("30", g.Item(2, 2).Value)
                          Assert.Equal(Harness.Era(Today), g.Item(7, 2).Value)
                          ' Refused while a 数量 is not a number.
                          g.Item(2, 0).Value = "abc"
                          Harness.Answer("OK")
                          Harness.Click(f, "Button5")
                          g.Item(2, 0).Value = "100"
                          Harness.Answer("Yes", "OK")
                          Harness.Click(f, "Button5")
                          ' Messages holds every box text in order, showing that both refusals
                          ' came before the confirmation and the success message.
                          Assert.Equal({"薬品が特定されていない行があります", "数量が数値ではない行があります", "在庫更新しますか？", "在庫入庫しました"}, Harness.Messages)
                          Assert.Equal(0, g.RowCount)
                          Harness.Click(f, "Button6")
                          ' 入出庫ﾃﾞｰﾀ確認 lists the three receipts.
                          Harness.WaitFor(Function() Harness.FindForm("Form6").Enabled, "menu enabled")
                          ' Form45's Button3 must list the three receipts booked above.
                          Harness.Click(Harness.FindForm("Form6"), "Button17")
                          Dim l As Form = Harness.WaitForm("Form45")
                          Harness.Click(l, "Button3")
                          Assert.Equal(3, Harness.Ctl(Of DataGridView)(l, "DataGridView2").RowCount)
                      End Sub)
    End Sub

    <Fact>
    Public Sub DeliveredPricesAreWritten()
        Dim home As String = StockedHome()
        WriteSjis(Path.Combine(home, "nonyu.csv"), "コード,品名,納入価", "620001101,サクラミン,9.5", "660001107,ユウヒ,7", "999999999,不明,3", "620001303,ソラゾール")
        ' Every check for this test is made inside ImportPrices, on the form's messages and on the
        ' stock list grid.
        Harness.RunChild("CsvImportTests.ImportPrices", home)
    End Sub

    Public Shared Sub ImportPrices()
        Harness.Start(Sub()
                          Harness.Click(Harness.FindForm("Form6"), "Button13")
                          Dim f As Form = Harness.WaitForm("Form33")
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = Path.Combine(Harness.Home, "nonyu.csv")
                          ' A field number that is not a number is refused.
                          Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "x"
                          ' Two OKs are set up together: one for the refusal of "x" and one for
                          ' the result box after the second click.
                          Harness.Answer("OK", "OK")
                          Harness.Click(f, "Button2")
                          Harness.Ctl(Of TextBox)(f, "TextBox3").Text = "2"
                          Harness.Click(f, "Button2")
                          ' Of the five lines, two are written and two are counted as non-numeric,
                          ' the header and the ソラゾール line that lacks a price, so 999999999 with a
                          ' numeric 3 is counted in neither.
                          Assert.Equal({"列番号は数値で入力してください", "2件の納入価を取込みました" & vbCrLf & "納入価が数値でない2行は取込みませんでした"}, Harness.Messages)
                          Harness.Click(f, "Button3")
                          ' 在庫一覧表 shows the new 単位納価.
                          Harness.Click(Harness.FindForm("Form6"), "Button8")
                          Harness.Click(Harness.WaitForm("Form5"), "Button1")
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(Harness.WaitForm("Form11"), "DataGridView1")
                          ' Column 6 of Form11's grid holds the 単位納価; the values are sorted so the
                          ' check does not depend on row order.
                          Assert.Equal({"620001101 9.5", "660001107 7"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(6).Value).OrderBy(Function(x) x).ToArray())
                      End Sub)
    End Sub

End Class
