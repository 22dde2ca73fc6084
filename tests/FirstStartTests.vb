''' <summary>
''' The first start on a fresh database (kousin shoki '0'): Form36's question, Form37's registration
''' at zero, Form28's registration by hand with Form27, and the ends of the first start.
''' </summary>
Public Class FirstStartTests

    ''' <summary>
    ''' Two child runs share one HOME, so the second start reads the kousin row the first start
    ''' wrote.
    ''' </summary>
    <Fact>
    Public Sub AllAtZeroThenNormalStart()
        Dim home As String = Harness.NewHome()
        Harness.RunChild("FirstStartTests.AllAtZero", home)
        Dim db As String = Harness.Db(home)
        ' The drug count comes from the YAKSUB20 table of recept.mdb, and the expected totals
        ' below are taken from it. Scalar returns text, so the counts are compared as strings.
        Dim drugs As String = Harness.Scalar(Path.Combine(home, "RPPCAL", "recept.mdb"), "SELECT count(*) FROM YAKSUB20")
        ' Each drug gets exactly one zaiko row and one tana row, and every zaiko amount is '0'.
        Assert.Equal(drugs, Harness.Scalar(db, "SELECT count(*) FROM zaiko WHERE amount = '0'"))
        Assert.Equal(drugs, Harness.Scalar(db, "SELECT count(*) FROM zaiko"))
        Assert.Equal(drugs, Harness.Scalar(db, "SELECT count(*) FROM tana"))
        Assert.Equal("1", Harness.Scalar(db, "SELECT shoki FROM kousin"))
        ' kousin_day is written as tomorrow in the Era form, for example R06/12/02 when run on
        ' R06/12/01.
        Assert.Equal(Harness.Era(Today.AddDays(1)), Harness.Scalar(db, "SELECT kousin_day FROM kousin"))
        Harness.RunChild("FirstStartTests.NormalStart", home)
        Assert.Equal(drugs, Harness.Scalar(db, "SELECT count(*) FROM zaiko"))
    End Sub

    Public Shared Sub AllAtZero()
        ' Button2 is the Form36 answer other than the いいえ that the other scenarios click with
        ' Button1, and it leads to registration at zero.
        Harness.OnForm("Form36", Sub(f) Harness.Click(f, "Button2"))
        Harness.Start(Sub() Assert.True(Harness.FindForm("Form6").Visible))
    End Sub

    Public Shared Sub NormalStart()
        ' After shoki is '1', Form36 must not appear again.
        Harness.OnForm("Form36", Sub(f) Throw New Exception("Form36 asked again"))
        ' One message box on this start is answered No. A second box would find the queue empty
        ' and fail the run.
        Harness.Answer("No")
        Harness.Start(Sub() Assert.True(Harness.FindForm("Form6").Visible))
    End Sub

    <Fact>
    Public Sub ByHandSavedReopenedAndEnded()
        Dim home As String = Harness.NewHome()
        Harness.RunChild("FirstStartTests.SaveThenQuit", home)
        Dim db As String = Harness.Db(home)
        Assert.Equal("2", Harness.Scalar(db, "SELECT shoki FROM kousin"))
        ' Row 0 of the grid holds 640001106 and row 1 holds 620001101, so the two typed counts
        ' land on those codes. Rows left blank are not saved, which is why s_zaiko has 2 rows.
        Assert.Equal("5", Harness.Scalar(db, "SELECT amount FROM s_zaiko WHERE knpplus = '640001106'"))
        Assert.Equal("1.5", Harness.Scalar(db, "SELECT amount FROM s_zaiko WHERE knpplus = '620001101'"))
        Assert.Equal("2", Harness.Scalar(db, "SELECT count(*) FROM s_zaiko"))
        Harness.RunChild("FirstStartTests.ReopenThenClose", home)
        Assert.Equal("2", Harness.Scalar(db, "SELECT shoki FROM kousin"))
        ' The temporary save writes only s_zaiko and leaves zaiko empty.
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM zaiko"))
        ' Load ended where the program ended: the later one-time passes have not run.
        Assert.DoesNotContain("sentei_ck", File.ReadAllText(Path.Combine(home, "weltera_stock", "stock.ini")))
    End Sub

    ''' <summary>いいえ; counts typed, a non-numeric one refused, 一時保存, then 終了 ends the program.</summary>
    Public Shared Sub SaveThenQuit()
        Harness.OnForm("Form36", Sub(f) Harness.Click(f, "Button1"))
        Harness.OnForm("Form28", Sub(f)
                             Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView3")
                             Type(g, 0, "5")
                             Type(g, 1, "1.2.3")
                             ' A single OK answers the refusal box. The empty s_zaiko checked
                             ' below shows that the refused save wrote nothing.
                             Harness.Answer("OK")
                             Harness.Click(f, "Button9")
                             Assert.Equal("数値以外は入力できません。", Harness.Messages.Last())
                             Assert.Equal("0", Harness.Scalar(Harness.StockMdb, "SELECT count(*) FROM s_zaiko"))
                             Type(g, 1, "1.5")
                             ' The save raises two boxes, answered Yes then OK in queue order.
                             Harness.Answer("Yes", "OK")
                             Harness.Click(f, "Button9")
                             Harness.Answer("Yes")
                             Harness.Click(f, "Button2")
                         End Sub)
        ' No form has this name, so the step can only time out and fail after 60 seconds. It
        ' starts polling after the Form28 step returns, so the process must end first.
        Harness.OnForm("the program to end", Nothing)
        ' The test passes only if the menu never comes up and the child still exits with code 0.
        Harness.Start(Sub() Throw New Exception("the menu came up"))
    End Sub

    ''' <summary>shoki '2': Form28 comes back with the saved counts; its close box ends the program.</summary>
    Public Shared Sub ReopenThenClose()
        Harness.OnForm("Form28", Sub(f)
                             Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView3")
                             ' The saved counts return on the same rows. The six blank rows show
                             ' as empty fields, which makes 8 fields for 8 rows.
                             Assert.Equal("5,1.5,,,,,,", Counts(g))
                             f.Close()
                         End Sub)
        Harness.OnForm("the program to end", Nothing)
        Harness.Start(Sub() Throw New Exception("the menu came up"))
    End Sub

    <Fact>
    Public Sub ByHandRegistered()
        Dim home As String = Harness.NewHome()
        Harness.RunChild("FirstStartTests.Register", home)
        Dim db As String = Harness.Db(home)
        Assert.Equal("12", Harness.Scalar(db, "SELECT amount FROM zaiko WHERE knpplus = '620001101'"))
        Assert.Equal("7", Harness.Scalar(db, "SELECT amount FROM zaiko WHERE knpplus = '620001606'"))
        Assert.Equal("1.5", Harness.Scalar(db, "SELECT amount FROM zaiko WHERE knpplus = '620001303'"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT amount FROM zaiko WHERE knpplus = '640001106'"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM zaiko WHERE knpplus = '999999999'"))
        Assert.Equal("9", Harness.Scalar(db, "SELECT count(*) FROM zaiko"))
        Assert.Equal("9", Harness.Scalar(db, "SELECT count(*) FROM tana"))
        Assert.Equal("1", Harness.Scalar(db, "SELECT shoki FROM kousin"))
        Assert.Equal(Harness.Era(Today.AddDays(1)), Harness.Scalar(db, "SELECT kousin_day FROM kousin"))
    End Sub

    ''' <summary>
    ''' いいえ; in Form28 空白ゼロ, 在庫CLEAR, 薬品検索, CSV取込 through Form27 (cancelled once),
    ''' 削除, 登録 (a failed zaiko insert stops it and keeps the row, a second 登録 ends it); the
    ''' menu comes up.
    ''' </summary>
    Public Shared Sub Register()
        Dim csv As String = Path.Combine(Harness.Home, "zaiko.csv")
        ' Each line is written in Shift-JIS and holds an index, a code, a name and a count.
        File.WriteAllLines(csv, {"1,620001101,サクラミン錠5mg,12", "2,620001606,コハルン錠2mg,7", "3,999999999,テスト薬,2"}, Text.Encoding.GetEncoding("Shift-JIS"))
        Harness.OnForm("Form36", Sub(f) Harness.Click(f, "Button1"))
        Harness.OnForm("Form28", Sub(f)
                             Dim g As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView3")
                             Type(g, 0, "5")
                             Harness.Answer("Yes")
                             Harness.Click(f, "Button3")
                             ' 空白ゼロ fills only the blank cells, so the typed 5 stays.
                             Assert.Equal("5,0,0,0,0,0,0,0", Counts(g))
                             Harness.Answer("Yes")
                             Harness.Click(f, "Button4")
                             Assert.Equal(",,,,,,,", Counts(g))
                             Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ソラゾール"
                             Harness.Click(f, "Button7")
                             ' The search selects the matching row. That row need not be row 0.
                             Assert.Equal("620001303", g.SelectedRows(0).Cells(0).Value)

                             ' The dialog step and the Form27 step are queued inside this action.
                             ' They run in that order when Button5 opens the file dialog and then
                             ' Form27.
                             Harness.ChooseFile(csv)
                             Harness.OnForm("Form27", Sub(f27) Harness.Click(f27, "Button2"))
                             Harness.Click(f, "Button5")
                             ' Cancelling Form27 leaves Form28 enabled with its 8 rows unchanged.
                             Assert.True(f.Enabled)
                             Assert.Equal(8, g.RowCount)
                             Harness.ChooseFile(csv)
                             Harness.OnForm("Form27", Sub(f27)
                                                  ' The preview grid shows each CSV field in its own
                                                  ' column, so column 2 of row 1 is the name on the
                                                  ' second line.
                                                  Assert.Equal("コハルン錠2mg", Harness.Ctl(Of DataGridView)(f27, "DataGridView1")(2, 1).Value)
                                                  Harness.Ctl(Of NumericUpDown)(f27, "NumericUpDown1").Text = "1"
                                                  Harness.Ctl(Of NumericUpDown)(f27, "NumericUpDown2").Text = "2"
                                                  Harness.Ctl(Of NumericUpDown)(f27, "NumericUpDown3").Text = "3"
                                                  Harness.Click(f27, "Button1")
                                              End Sub)
                             Harness.Click(f, "Button5")
                             ' 620001101 fills its existing row 1. 620001606 and 999999999 are
                             ' appended as rows 8 and 9, which gives 10 rows.
                             Assert.Equal(",12,,,,,,,7,2", Counts(g))
                             Assert.Equal("999999999", g(0, 9).Value)

                             ' 薬品検索 selects テスト薬 alone while サクラミン is current; 削除 removes テスト薬.
                             g.CurrentCell = g(0, 1)
                             ' The search text is in half-width katakana.
                             Harness.Ctl(Of TextBox)(f, "TextBox1").Text = "ﾃｽﾄ"
                             ' The search's box takes OK and the delete's confirmation takes Yes.
                             Harness.Answer("OK", "Yes")
                             Harness.Click(f, "Button7")
                             Harness.Click(f, "Button10")
                             g.CurrentCell = g(0, 3)
                             Harness.Answer("OK")
                             Harness.Click(f, "Button10")
                             ' Deleting a drug listed in YAKSUB20 is refused. The grid keeps 9
                             ' rows: 10 minus the deleted 999999999.
                             Assert.StartsWith("YAKSUB20に登録されています", Harness.Messages.Last())
                             Assert.Equal(9, g.RowCount)

                             Type(g, 2, "1.5")
                             Harness.Answer("Yes")
                             Harness.Click(f, "Button3")
                             ' This SQLite trigger makes only 620001303's zaiko insert fail, with
                             ' the error text 'database is locked'.
                             Harness.Sql(Harness.StockMdb, "CREATE TRIGGER locked BEFORE INSERT ON zaiko WHEN NEW.knpplus = '620001303' BEGIN SELECT RAISE(ABORT, 'database is locked'); END")
                             Harness.Answer("Yes", "OK")
                             Harness.Click(f, "Button1")
                             Assert.StartsWith("登録できませんでした", Harness.Messages.Last())
                             ' The drug whose insert failed is now the grid's first row.
                             Assert.Equal("620001303", g(0, 0).Value)
                             ' A failed registration leaves shoki at '0', so the first start is
                             ' not marked done.
                             Assert.Equal("0", Harness.Scalar(Harness.StockMdb, "SELECT shoki FROM kousin"))
                             Harness.Sql(Harness.StockMdb, "DROP TRIGGER locked")
                             Harness.Answer("Yes", "OK")
                             Harness.Click(f, "Button1")
                         End Sub)
        ' This check runs once the menu is up. The box that ended the second 登録 is the last
        ' message recorded.
        Harness.Start(Sub() Assert.Equal("登録しました", Harness.Messages.Last()))
    End Sub

    <Fact>
    Public Sub Form36ClosedEndsTheProgram()
        Dim home As String = Harness.NewHome()
        Harness.RunChild("FirstStartTests.CloseForm36", home)
        Dim db As String = Harness.Db(home)
        Assert.Equal("0", Harness.Scalar(db, "SELECT shoki FROM kousin"))
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM zaiko"))
        Assert.DoesNotContain("sentei_ck", File.ReadAllText(Path.Combine(home, "weltera_stock", "stock.ini")))
    End Sub

    Public Shared Sub CloseForm36()
        Harness.OnForm("Form36", Sub(f) f.Close())
        Harness.OnForm("the program to end", Nothing)
        Harness.Start(Sub() Throw New Exception("the menu came up"))
    End Sub

    ''' <summary>Types a count into the grid's count cell of the row, as in the cell's editor.</summary>
    Private Shared Sub Type(ByVal g As DataGridView, ByVal row As Integer, ByVal text As String)
        ' Column 2 is the count column. BeginEdit(True) selects the cell's text before it is
        ' replaced.
        g.CurrentCell = g(2, row)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        ' EndEdit commits the value through the grid's own edit path.
        g.EndEdit()
        ' Pending messages are processed so the form reacts before the next step.
        Application.DoEvents()
    End Sub

    Private Shared Function Counts(ByVal g As DataGridView) As String
        ' Blank cells join as empty fields. For example, 8 rows with only the first count set give
        ' "5,,,,,,,".
        Return String.Join(",", g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(2).Value))
    End Function

End Class
