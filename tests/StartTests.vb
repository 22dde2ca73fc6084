''' <summary>The start: the program comes up to its menu and creates what it creates on its first start.</summary>
Public Class StartTests

    <Fact>
    Public Sub MenuComesUpOnARegisteredDatabase()
        Dim home As String = Harness.NewHome()
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        Harness.RunChild("StartTests.MenuUp", home)
        Dim db As String = Harness.Db(home)
        ' The start creates b_class empty, creates all_go_out and writes three ok flags into
        ' stock.ini.
        Assert.Equal("0", Harness.Scalar(db, "SELECT count(*) FROM b_class"))
        Assert.NotNull(Harness.Scalar(db, "SELECT count(*) FROM all_go_out"))
        Dim ini As String = File.ReadAllText(Path.Combine(home, "weltera_stock", "stock.ini"))
        For Each flag As String In {"b_class_tb_add=ok", "nengou_ck=ok", "sentei_ck=ok"}
            Assert.Contains(flag, ini)
        Next
    End Sub

    <Fact>
    Public Sub MenuComesUpWithoutAStoredUpdateDate()
        Dim home As String = Harness.NewHome()
        ' The update date is NULL here. The start must still reach the menu and must leave the
        ' date NULL.
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = NULL WHERE number = '1'")
        Harness.RunChild("StartTests.MenuUp", home)
        Assert.Null(Harness.Scalar(Harness.Db(home), "SELECT kousin_day FROM kousin"))
    End Sub

    ''' <summary>
    ''' Child body: the menu is visible and its Button1 enabled.
    ''' </summary>
    Public Shared Sub MenuUp()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          Assert.True(menu.Visible)
                          Assert.True(Harness.Ctl(Of Button)(menu, "Button1").Enabled)
                      End Sub)
    End Sub

End Class
