Imports System.Text
Imports WindowsApplication1

''' <summary>棚卸 (Form18) from the menu, with Form19 (count of one drug) and Form31 (CSV fields).</summary>
Public Class StocktakingTests

    ''' <summary>
    ''' A registered database holding four drugs as Form37 registers them (zaiko and a blank tana
    ''' row), all stocked from 20 days ago, and 50 サクラミン received 5 days ago. The receipt
    ''' stand-in dispensed サクラミン 56 (12 days ago) and 42 (3 days ago), ソラゾール 10.5 (3 days ago).
    ''' </summary>
    Private Shared Function NewData() As String
        Dim home As String = Harness.NewHome()
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        For Each d As String() In {New String() {"620001101", "サクラミン錠5mg", "200"}, New String() {"620001303", "ソラゾール細粒10%", "50"},
                                   New String() {"620001606", "コハルン錠2mg", "30"}, New String() {"620001202", "ミドリノール錠20mg", "10"}}
            Harness.Sql(Harness.Db(home), "INSERT INTO zaiko VALUES (?,?,?,'錠',?,'1','','','1','','','','')", d(0), d(1), d(2), Harness.Era(Today.AddDays(-20)))
            Harness.Sql(Harness.Db(home), "INSERT INTO tana VALUES (?,?,'','','')", d(0), d(1))
        Next
        Harness.Sql(Harness.Db(home), "INSERT INTO go_out VALUES ('620001101','サクラミン錠5mg','50',?,'錠')", Harness.Era(Today.AddDays(-5)))
        Return home
    End Function

    ''' <summary>Opens 棚卸 from the menu, answering its question; its progress window has run out.</summary>
    Private Shared Function Open() As Form
        Harness.Answer("Yes")
        Harness.Click(Harness.FindForm("Form6"), "Button10")
        Assert.Null(Harness.FindForm("Form23"))
        Return Harness.WaitForm("Form18")
    End Function

    ''' <summary>The grid's row of a drug as text: book stock, count, count date.</summary>
    Private Shared Function Row(ByVal f As Form, ByVal code As String) As String
        Dim r As DataGridViewRow = Harness.Ctl(Of DataGridView)(f, "DataGridView1").Rows.Cast(Of DataGridViewRow)().First(Function(x) x.Cells(0).Value = code)
        Return r.Cells(2).Value & " " & r.Cells(14).Value & " " & r.Cells(15).Value
    End Function

    ''' <summary>Clicks a drug's row, then 決定, and returns Form19.</summary>
    Private Shared Function CountWindow(ByVal f As Form, ByVal code As String) As Form
        Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
        g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(x) x.Cells(0).Value = code).Cells(0)
        Harness.Click(f, "Button2")
        Return Harness.WaitForm("Form19")
    End Function

    Private Shared Sub Count(ByVal c As Form, ByVal kazu As String, ByVal day As Date)
        Harness.Ctl(Of TextBox)(c, "TextBox1").Text = kazu
        Harness.Ctl(Of DateTimePicker)(c, "DateTimePicker1").Value = day
        Harness.Click(c, "Button1")
    End Sub

    <Fact>
    Public Sub OpenCountAndSearch()
        Harness.RunChild("StocktakingTests.CountOne", NewData())
    End Sub

    Public Shared Sub CountOne()
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Assert.Equal("152  ", Row(f, "620001101"))
                          Assert.Equal("39.5  ", Row(f, "620001303"))
                          Assert.Equal("30  ", Row(f, "620001606"))
                          ' With コハルン picked, 薬品検索 selects ソラゾール alone; 決定 opens Form19 on it;
                          ' キャンセル changes nothing.
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                          g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(x) x.Cells(0).Value = "620001606").Cells(0)
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ソラゾール"
                          Harness.Click(f, "Button7")
                          Harness.Click(f, "Button2")
                          Dim c As Form = Harness.WaitForm("Form19")
                          Assert.Equal("ソラゾール細粒10%", Harness.Ctl(Of Label)(c, "Label1").Text)
                          Assert.False(f.Enabled)
                          Harness.Click(c, "Button2")
                          Assert.True(f.Enabled)
                          Assert.Equal("39.5  ", Row(f, "620001303"))
                          ' A non-number is refused; a count dated 5 days ago takes the book stock of that day.
                          c = CountWindow(f, "620001303")
                          Harness.Answer("OK")
                          Count(c, "abc", Today.AddDays(-5))
                          Assert.Equal("数値を入力してください", Harness.Messages.Last())
                          Assert.True(c.Visible)
                          Count(c, "35", Today.AddDays(-5))
                          Assert.True(c.IsDisposed)
                          Assert.True(f.Enabled)
                          Assert.Equal("50 35 " & Harness.Era(Today.AddDays(-5)), Row(f, "620001303"))
                          ' 理論在庫と同じ fills the uncounted rows only.
                          Harness.Answer("Yes")
                          Harness.Click(f, "Button5")
                          Assert.Equal("152 152 " & Harness.Era(Today), Row(f, "620001101"))
                          Assert.Equal("50 35 " & Harness.Era(Today.AddDays(-5)), Row(f, "620001303"))
                      End Sub)
    End Sub

    <Fact>
    Public Sub CsvImport()
        Dim home As String = NewData()
        File.WriteAllText(Path.Combine(home, "tana.csv"), String.Join(vbCrLf, {"""No"",""基金コード"",""薬品名"",""在庫数""",
            """1"",""620001101"",""サクラミン錠5mg"",""140""", """2"",""620001606"",""コハルン錠2mg"",""28""",
            """3"",""999999999"",""ナゾノ錠"",""5""", """4"",""620001303"",""ソラゾール細粒10%"",""""", ""}), Encoding.GetEncoding("Shift-JIS"))
        Harness.RunChild("StocktakingTests.Import", home)
    End Sub

    Public Shared Sub Import()
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Dim file As String = Path.Combine(Harness.Home, "tana.csv")
                          ' Closing Form31 abandons the import.
                          Harness.ChooseFile(file)
                          Harness.OnForm("Form31", Sub(w) Harness.Click(w, "Button2"))
                          Harness.Click(f, "Button6")
                          Assert.True(f.Enabled)
                          Assert.Equal("152  ", Row(f, "620001101"))
                          ' Fields 1, 2 and 3 chosen in Form31; counts are dated by the CSV's date.
                          Harness.Ctl(Of DateTimePicker)(f, "DateTimePicker2").Value = Today.AddDays(-5)
                          Harness.ChooseFile(file)
                          Harness.OnForm("Form31", Sub(w)
                                                                               Dim g As DataGridView = Harness.Ctl(Of DataGridView)(w, "DataGridView1")
                                                                               Assert.Equal("1", g.Columns(1).HeaderText)
                                                                               Assert.Equal("基金コード", g.Rows(0).Cells(1).Value)
                                                                               Assert.Equal(5, g.RowCount)
                                                                               Harness.Ctl(Of NumericUpDown)(w, "NumericUpDown1").Text = "1"
                                                                               Harness.Ctl(Of NumericUpDown)(w, "NumericUpDown2").Text = "2"
                                                                               Harness.Ctl(Of NumericUpDown)(w, "NumericUpDown3").Text = "3"
                                                                               Harness.Click(w, "Button1")
                                                                           End Sub)
                          Harness.Click(f, "Button6")
                          Assert.Null(Harness.FindForm("Form32"))
                          Assert.True(f.Visible And f.Enabled)
                          Assert.Equal("194 140 " & Harness.Era(Today.AddDays(-5)), Row(f, "620001101"))
                          Assert.Equal("30 28 " & Harness.Era(Today.AddDays(-5)), Row(f, "620001606"))
                          Assert.Equal("39.5  ", Row(f, "620001303"))
                          ' Lines whose code is not in the grid stay in the list of the unmatched.
                          Assert.Equal("基金コード 999999999", String.Join(" ", Harness.Ctl(Of DataGridView)(f, "DataGridView4").Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value)))
                      End Sub)
    End Sub

    <Fact>
    Public Sub DraftSaveAndRestore()
        Dim home As String = NewData()
        Harness.RunChild("StocktakingTests.SaveDraft", home)
        ' The count date is kept one day on; an uncounted row keeps only its book stock.
        Assert.Equal("152 150 " & Harness.Era(Today), String.Join(" ", Harness.Sql(Harness.Db(home), "SELECT b_amount, a_amount, kakutei_day FROM tana WHERE knpplus = '620001101'").Rows(0).ItemArray))
        Assert.Equal("39.5  ", String.Join(" ", Harness.Sql(Harness.Db(home), "SELECT b_amount, a_amount, kakutei_day FROM tana WHERE knpplus = '620001303'").Rows(0).ItemArray))
        Assert.Equal("1", Harness.Scalar(Harness.Db(home), "SELECT tana_day FROM kousin"))
        ' While the draft is open the monthly update waits, though the last one is months old.
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET kousin_day = ?", Harness.Era(Today.AddMonths(-3)))
        Harness.RunChild("StocktakingTests.RestoreDraft", home)
        Assert.Equal(Harness.Era(Today.AddMonths(-3)), Harness.Scalar(Harness.Db(home), "SELECT kousin_day FROM kousin"))
    End Sub

    Public Shared Sub SaveDraft()
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Count(CountWindow(f, "620001101"), "150", Today.AddDays(-1))
                          Harness.Answer("Yes", "OK")
                          Harness.Click(f, "Button3")
                          Assert.Equal("保存しました", Harness.Messages.Last())
                          Assert.Null(Harness.FindForm("Form24"))
                          Assert.True(f.Enabled)
                      End Sub)
    End Sub

    Public Shared Sub RestoreDraft()
        ' A second start offers the YAKSUB20 import.
        Harness.Answer("No")
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Assert.Equal("152 150 " & Harness.Era(Today.AddDays(-1)), Row(f, "620001101"))
                          Assert.Equal("39.5  ", Row(f, "620001303"))
                      End Sub)
    End Sub

    ''' <summary>
    ''' A saved draft: サクラミン counted 150 against 152, ソラゾール with a non-number, コハルン
    ''' uncounted, and ミドリノール, registered tomorrow, counted 8 against 10 five days ago.
    ''' </summary>
    <Fact>
    Public Sub ConfirmAppliesTheCounts()
        Dim home As String = NewData()
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET tana_day = '1'")
        Harness.Sql(Harness.Db(home), "UPDATE zaiko SET z_day = ? WHERE knpplus = '620001202'", Harness.Era(Today.AddDays(1)))
        For Each t As String() In {New String() {"620001101", "152", "150", Harness.Era(Today)}, New String() {"620001303", "39.5", "abc", Harness.Era(Today)},
                                   New String() {"620001606", "30", "", ""}, New String() {"620001202", "10", "8", Harness.Era(Today.AddDays(-4))}}
            Harness.Sql(Harness.Db(home), "UPDATE tana SET b_amount = ?, a_amount = ?, kakutei_day = ? WHERE knpplus = ?", t(1), t(2), t(3), t(0))
        Next
        Harness.RunChild("StocktakingTests.Confirm", home)
        ' The difference to the book stock is applied; a row stocked after its count date is
        ' dated back to the day after the count, and kousin_day goes to the 1st of that month.
        Dim z As DataTable = Harness.Sql(Harness.Db(home), "SELECT knpplus, amount, z_day FROM zaiko ORDER BY knpplus")
        Assert.Equal({"620001101 198 " & Harness.Era(Today.AddDays(-20)), "620001202 8 " & Harness.Era(Today.AddDays(-4)),
                      "620001303 50.5 " & Harness.Era(Today.AddDays(-20)), "620001606 30 " & Harness.Era(Today.AddDays(-20))},
                     z.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)))
        Dim counted As Date = Today.AddDays(-5)
        Assert.Equal("0 " & Harness.Era(New Date(counted.Year, counted.Month, 1)), String.Join(" ", Harness.Sql(Harness.Db(home), "SELECT tana_day, kousin_day FROM kousin").Rows(0).ItemArray))
    End Sub

    Public Shared Sub Confirm()
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Harness.Answer("OK")
                          Harness.Click(f, "Button4")
                          Assert.Equal("数値以外は入力できません。", Harness.Messages.Last())
                          Count(CountWindow(f, "620001303"), "40", Today.AddDays(-1))
                          ' A user's click on the 実在庫 header, then on the 薬品名 header, leaves each count on its drug.
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                          For Each col As Integer In {14, 1}
                              Dim cell As Drawing.Rectangle = g.GetCellDisplayRectangle(col, -1, False)
                              For Each m As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
                                  GetType(DataGridView).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0)})
                              Next
                          Next
                          Application.DoEvents()
                          Harness.Answer("OK")
                          Harness.Click(f, "Button4")
                          Assert.Equal("すべて在庫入力されていません", Harness.Messages.Last())
                          Harness.Answer("Yes", "Yes", "OK")
                          Harness.Click(f, "Button5")
                          Harness.Click(f, "Button4")
                          Assert.Equal("在庫確定しました", Harness.Messages.Last())
                          Assert.Null(Harness.FindForm("Form24"))
                          Assert.True(f.IsDisposed)
                          Assert.True(Harness.FindForm("Form6").Enabled)
                      End Sub)
    End Sub

    <Fact>
    Public Sub MasterDelete()
        Dim home As String = NewData()
        Harness.RunChild("StocktakingTests.Delete", home)
        Assert.Equal("620001101 620001202 620001303", String.Join(" ", Harness.Sql(Harness.Db(home), "SELECT knpplus FROM zaiko ORDER BY knpplus").Rows.Cast(Of DataRow)().Select(Function(r) r(0))))
        Assert.Equal("35", Harness.Scalar(Harness.Db(home), "SELECT a_amount FROM tana WHERE knpplus = '620001303'"))
    End Sub

    Public Shared Sub Delete()
        Harness.Start(Sub()
                          Dim f As Form = Open()
                          Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
                          Count(CountWindow(f, "620001303"), "35", Today)
                          ' コハルン, found by 薬品検索 while ソラゾール is current, is not in YAKSUB20: its
                          ' row goes, and the counts below stay with their drugs, in the draft too.
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "コハルン"
                          Harness.Click(f, "Button7")
                          Harness.Answer("Yes")
                          Harness.Click(f, "Button8")
                          Assert.Equal(3, g.RowCount)
                          Assert.Equal("39.5 35 " & Harness.Era(Today), Row(f, "620001303"))
                          Harness.Answer("Yes", "OK")
                          Harness.Click(f, "Button3")
                          ' サクラミン is: refused.
                          g.CurrentCell = g.Rows.Cast(Of DataGridViewRow)().First(Function(x) x.Cells(0).Value = "620001101").Cells(0)
                          Harness.Answer("OK")
                          Harness.Click(f, "Button8")
                          Assert.Equal("YAKSUB20に登録されています" & vbCrLf & "削除できません!!", Harness.Messages.Last())
                          Assert.Equal(3, g.RowCount)
                      End Sub)
    End Sub

End Class
