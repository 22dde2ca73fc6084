Imports System.Reflection

''' <summary>
''' 環境設定 (Form2), ヘルプ (Form42), 問屋登録 (Form9) and the exit with its backup, each run from
''' the menu on a database whose first registration is done.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Marks the first registration done (shoki = '1') with today as the update date. Every test in
    ''' this class starts from this state, and the date goes through Harness.Era like every other
    ''' date written here.
    ''' </summary>
    Private Shared Function RegisteredHome() As String
        Dim home As String = Harness.NewHome()
        Harness.Sql(Harness.Db(home), "UPDATE kousin SET shoki = '1', kousin_day = ? WHERE number = '1'", Harness.Era(Today))
        Return home
    End Function

    ''' <summary>
    ''' Returns the bare file names in a folder, sorted by name, so an assert can compare an exact
    ''' ordered list. A folder that does not exist gives an empty array, which lets a test check
    ''' that nothing was written there.
    ''' </summary>
    Private Shared Function Names(ByVal folder As String) As String()
        If Not Directory.Exists(folder) Then Return New String() {}
        Return Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>
    ''' The name today's backup gets: "stock", the date as yyyyMMdd, then ".mdb". It sorts after
    ''' every stock2020... name used below, so it comes last in Names.
    ''' </summary>
    Private Shared ReadOnly Property Today8 As String
        Get
            Return "stock" & Today.ToString("yyyyMMdd") & ".mdb"
        End Get
    End Property

    ' 終了 with いいえ stays; the close box with はい removes temp and keeps the newest 7 backups.
    <Fact>
    Public Sub ExitRemovesTempAndKeepsTheNewestBackups()
        Dim home As String = RegisteredHome()
        ' The nested folder under temp shows that the exit removes temp together with its
        ' contents, not only an empty folder.
        Directory.CreateDirectory(Path.Combine(home, "weltera_stock", "temp", "sub"))
        Dim backup As String = Path.Combine(home, "weltera_stock", "BACKUP")
        Directory.CreateDirectory(backup)
        ' Seven older backups plus the one made at exit make eight. With the count of 7 that Form2
        ' shows at first, the oldest, stock20200101.mdb, is the one removed, as the kept list
        ' shows.
        For d As Integer = 1 To 7
            File.WriteAllText(Path.Combine(backup, "stock2020010" & d & ".mdb"), "old")
        Next
        ' The exit runs in a child run under this home; the checks after it read what the program
        ' left on disk.
        Harness.RunChild("SettingsTests.ExitNoThenYes", home)
        Assert.False(Directory.Exists(Path.Combine(home, "weltera_stock", "temp")))
        Dim kept As String() = {"stock20200102.mdb", "stock20200103.mdb", "stock20200104.mdb", "stock20200105.mdb", "stock20200106.mdb", "stock20200107.mdb", Today8}
        Assert.Equal(kept, Names(backup))
        ' Today's backup is a byte-for-byte copy of the database as it stood after the program
        ' ended.
        Assert.Equal(File.ReadAllBytes(Harness.Db(home)), File.ReadAllBytes(Path.Combine(backup, Today8)))
    End Sub

    ''' <summary>
    ''' Child body: answering No to the exit question must leave the menu visible and temp in place.
    ''' Answering Yes must end the program.
    ''' </summary>
    Public Shared Sub ExitNoThenYes()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          Harness.Answer("No")
                          Harness.Click(menu, "Button9")
                          Assert.Equal("終了してもよろしいですか？", Harness.Messages.Last())
                          Assert.True(menu.Visible)
                          Assert.True(Directory.Exists(Path.Combine(Harness.Home, "weltera_stock", "temp")))
                          Harness.Answer("Yes")
                          menu.Close()
                          ' Reached only if the program kept running after Yes; the exception
                          ' makes the child run fail.
                          Throw New Exception("the program did not end")
                      End Sub)
    End Sub

    ' Each setting changed in 環境設定 holds in Form6 at once and after a restart; the CSV export
    ' and the backup follow them; a count that is not a whole number above 0 is refused.
    <Fact>
    Public Sub SettingsHoldAfterCloseAndRestart()
        Dim home As String = RegisteredHome()
        ' A go_out row dated today gives the 入出庫 CSV export, made after the restart, something to
        ' write.
        Harness.Sql(Harness.Db(home), "INSERT INTO go_out VALUES ('620001101', 'サクラミン錠', '10', ?, '錠')", Harness.Era(Today))
        ' The backup folder is set to bk below, so backups land in bk\BACKUP. Two old files are
        ' placed there to see how many a count of 2 keeps.
        Dim backup As String = Path.Combine(home, "bk", "BACKUP")
        Directory.CreateDirectory(backup)
        Directory.CreateDirectory(Path.Combine(home, "csv"))
        File.WriteAllText(Path.Combine(backup, "stock20200101.mdb"), "old")
        File.WriteAllText(Path.Combine(backup, "stock20200102.mdb"), "old")
        ' First run: backups are turned off and the count set to 2, then the program exits. With
        ' backups off, the two old files stay and no default BACKUP folder appears.
        Harness.RunChild("SettingsTests.ChangeSettings", home)
        Assert.Equal({"stock20200101.mdb", "stock20200102.mdb"}, Names(backup))
        Assert.False(Directory.Exists(Path.Combine(home, "weltera_stock", "BACKUP")))
        ' Second run: backups are turned back on and a CSV export is made before exit. Today's
        ' backup plus a count of 2 drops stock20200101.mdb and keeps stock20200102.mdb and today's
        ' file.
        Harness.RunChild("SettingsTests.AfterRestart", home)
        Assert.Equal({"stock20200102.mdb", Today8}, Names(backup))
        Assert.False(Directory.Exists(Path.Combine(home, "weltera_stock", "BACKUP")))
        ' Exactly one file starting with 入出庫 in csv shows that the export used the folder chosen
        ' in TextBox3.
        Assert.Single(Names(Path.Combine(home, "csv")).Where(Function(f) f.StartsWith("入出庫")))
    End Sub

    ''' <summary>
    ''' Checks Form6's settings fields together. The read folder is the chosen folder itself, and
    ''' the backup folder is that folder with \BACKUP appended. The two flags and the count are
    ''' compared as one array, so a failure shows all three.
    ''' </summary>
    Private Shared Sub AssertSettings(ByVal menu As WindowsApplication1.Form6, ByVal folder As String, ByVal backup As String, ByVal count As String, ByVal start As String)
        Assert.Equal(folder, menu.backup_yomikomi_folder)
        Assert.Equal(folder & "\BACKUP", menu.backup_folder)
        Assert.Equal({backup, count, start}, {menu.backup_ck, menu.backup_count, menu.start_data})
    End Sub

    Public Shared Sub ChangeSettings()
        Harness.Start(Sub()
                          Dim menu As WindowsApplication1.Form6 = Harness.FindForm("Form6")
                          Harness.Click(menu, "Button12")
                          ' Form2 stays open with the menu disabled until it closes.
                          Dim f As Form = Harness.WaitForm("Form2")
                          Assert.False(menu.Enabled)
                          ' The screen opens with the current backup_dir, a count of 7 and an
                          ' empty CSV folder.
                          Assert.Equal({menu.backup_dir, "7", ""}, {Harness.Ctl(Of TextBox)(f, "TextBox1").Text, Harness.Ctl(Of TextBox)(f, "TextBox2").Text, Harness.Ctl(Of TextBox)(f, "TextBox3").Text})
                          Assert.True(Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked And Harness.Ctl(Of CheckBox)(f, "CheckBox2").Checked)
                          ' 0 breaks the above-0 rule and 2.5 the whole-number rule. Each gets the
                          ' same message and leaves Form2 open with nothing applied, as the checks
                          ' after the loop show.
                          For Each bad As String In {"0", "2.5"}
                              Harness.Ctl(Of TextBox)(f, "TextBox2").Text = bad
                              Harness.Answer("OK")
                              Harness.Click(f, "Button1")
                              Assert.Equal("保存数は1以上の整数を入力してください", Harness.Messages.Last())
                          Next
                          Assert.False(f.IsDisposed)
                          AssertSettings(menu, menu.backup_dir, "on", "7", "on")
                          ' New values: folder bk, backups off, count 2, start flag off, CSV
                          ' folder csv. CheckBox1 drives backup_ck and CheckBox2 drives
                          ' start_data, as AssertSettings shows here and in AfterRestart.
                          Harness.Ctl(Of TextBox)(f, "TextBox1").Text = Path.Combine(Harness.Home, "bk")
                          Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked = False
                          Harness.Ctl(Of TextBox)(f, "TextBox2").Text = "2"
                          Harness.Ctl(Of CheckBox)(f, "CheckBox2").Checked = False
                          Harness.Ctl(Of TextBox)(f, "TextBox3").Text = Path.Combine(Harness.Home, "csv")
                          ' A valid save closes Form2, re-enables the menu and applies the values
                          ' to Form6 at once, without a restart.
                          Harness.Click(f, "Button1")
                          Assert.True(f.IsDisposed And menu.Enabled)
                          AssertSettings(menu, Path.Combine(Harness.Home, "bk"), "off", "2", "off")
                          Harness.Answer("Yes")
                          menu.Close()
                          Throw New Exception("the program did not end")
                      End Sub)
    End Sub

    Public Shared Sub AfterRestart()
        ' The start asks データ更新しますか first. No is set before Start so that question is answered, and
        ' Messages(0) confirms it was the first dialog.
        Harness.Answer("No")
        Harness.Start(Sub()
                          Assert.Equal("データ更新しますか", Harness.Messages(0))
                          Dim menu As WindowsApplication1.Form6 = Harness.FindForm("Form6")
                          ' The settings read after the restart equal those saved before it.
                          AssertSettings(menu, Path.Combine(Harness.Home, "bk"), "off", "2", "off")
                          Harness.Click(menu, "Button12")
                          Dim f As Form = Harness.WaitForm("Form2")
                          Assert.Equal(Path.Combine(Harness.Home, "csv"), Harness.Ctl(Of TextBox)(f, "TextBox3").Text)
                          Assert.False(Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked)
                          ' Only backups are switched back on; the count of 2 and the bk folder
                          ' stay, and they decide what the exit backup keeps.
                          Harness.Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
                          Harness.Click(f, "Button1")
                          AssertSettings(menu, Path.Combine(Harness.Home, "bk"), "on", "2", "off")
                          ' Button17 opens Form45. Button4 there writes the CSV, with Yes given to
                          ' its question and OK to the done message.
                          Harness.Click(menu, "Button17")
                          Dim list As Form = Harness.WaitForm("Form45")
                          Harness.Click(list, "Button3")
                          Harness.Answer("Yes", "OK")
                          Harness.Click(list, "Button4")
                          Assert.Equal("CSVファイル作成しました", Harness.Messages.Last())
                          Harness.Answer("Yes", "Yes")
                          Harness.Click(list, "Button2")
                          menu.Close()
                          Throw New Exception("the program did not end")
                      End Sub)
    End Sub

    ' ヘルプ shows the program's name, version and copyright from the menu, and closes.
    <Fact>
    Public Sub HelpOpensAndCloses()
        Harness.RunChild("SettingsTests.Help", RegisteredHome())
    End Sub

    Public Shared Sub Help()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          ' The first item of the menu strip opens Form42; PerformClick fires it
                          ' as a user's click on the item would.
                          menu.MainMenuStrip.Items(0).PerformClick()
                          Dim f As Form = Harness.WaitForm("Form42")
                          Assert.False(menu.Enabled)
                          ' Form42 shows Form6's title in Label1 and Form6's Label3 text in
                          ' Label2. The values are read from the menu, not repeated here.
                          Assert.Equal(menu.Text, Harness.Ctl(Of Label)(f, "Label1").Text)
                          Assert.Equal(Harness.Ctl(Of Label)(menu, "Label3").Text, Harness.Ctl(Of Label)(f, "Label2").Text)
                          Harness.Click(f, "Button1")
                          ' Button1 disposes Form42 and gives control back to the menu.
                          Assert.True(f.IsDisposed And menu.Enabled)
                      End Sub)
    End Sub

    ' 問屋登録: an empty name is marked; two registered, one renamed, one deleted; the list
    ' survives a restart.
    <Fact>
    Public Sub WholesalersRegisterRenameDelete()
        Dim home As String = RegisteredHome()
        Harness.RunChild("SettingsTests.Wholesalers", home)
        ' One row remains. The first name registered kept id 1 and took the new name, and the
        ' second name was deleted.
        Dim t As DataTable = Harness.Sql(Harness.Db(home), "SELECT id, t_name FROM tonya")
        Assert.Equal({"1", "さくら薬品株式会社"}, t.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray).Single())
        Harness.RunChild("SettingsTests.WholesalersAfterRestart", home)
    End Sub

    ''' <summary>
    ''' Invokes DataGridView's protected OnCellClick by reflection, as a user's click on the name
    ''' column (1) of the given row would. Form9 then loads that row's name into TextBox1.
    ''' </summary>
    Private Shared Sub Pick(ByVal f As Form, ByVal row As Integer)
        Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(f, "DataGridView1")
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(1, row)})
    End Sub

    ''' <summary>
    ''' Types a name and presses Button2, answering OK to the confirmation it raises.
    ''' </summary>
    Private Shared Sub Run(ByVal f As Form, ByVal name As String)
        Harness.Ctl(Of TextBox)(f, "TextBox1").Text = name
        Harness.Answer("OK")
        Harness.Click(f, "Button2")
    End Sub

    Public Shared Sub Wholesalers()
        Harness.Start(Sub()
                          Dim menu As Form = Harness.FindForm("Form6")
                          Harness.Click(menu, "Button6")
                          Dim f As Form = Harness.WaitForm("Form9")
                          Assert.False(menu.Enabled)
                          ' Button2 with an empty name marks TextBox1 through the ErrorProvider.
                          ' The Messages list checked below holds only four confirmations, none of
                          ' them from this press.
                          Harness.Click(f, "Button2")
                          ' ErrorProvider1 is not public, so it is read by reflection as a
                          ' non-public instance property.
                          Dim marks As ErrorProvider = f.GetType().GetProperty("ErrorProvider1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                          Assert.Equal("入力してください", marks.GetError(Harness.Ctl(Of TextBox)(f, "TextBox1")))
                          Run(f, "さくら薬品")
                          Run(f, "みどり商事")
                          ' RadioButton2 makes Button2 rename the picked row: row 0, さくら薬品,
                          ' becomes さくら薬品株式会社 and keeps its id.
                          Harness.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
                          Pick(f, 0)
                          Run(f, "さくら薬品株式会社")
                          ' RadioButton3 makes Button2 delete. Picking row 1 loads みどり商事, which
                          ' Button2 then deletes.
                          Harness.Ctl(Of RadioButton)(f, "RadioButton3").Checked = True
                          Pick(f, 1)
                          Assert.Equal("みどり商事", Harness.Ctl(Of TextBox)(f, "TextBox1").Text)
                          Harness.Answer("OK")
                          Harness.Click(f, "Button2")
                          ' One confirmation for each Button2 press with a name: two
                          ' registrations, one rename, one deletion.
                          Assert.Equal({"登録しますか", "登録しますか", "修正しますか", "削除しますか"}, Harness.Messages)
                          Harness.Click(f, "Button1")
                          Assert.True(f.IsDisposed And menu.Enabled)
                      End Sub)
    End Sub

    Public Shared Sub WholesalersAfterRestart()
        ' No answers the start question; the grid then shows the tonya rows the first run left.
        Harness.Answer("No")
        Harness.Start(Sub()
                          Harness.Click(Harness.FindForm("Form6"), "Button6")
                          Dim grid As DataGridView = Harness.Ctl(Of DataGridView)(Harness.WaitForm("Form9"), "DataGridView1")
                          Assert.Equal(1, grid.RowCount)
                          Assert.Equal("さくら薬品株式会社", grid(1, 0).Value)
                      End Sub)
    End Sub

End Class
