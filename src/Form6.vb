' Main menu of the stock program, working on the Jet database stock_mdb, the dir_mdb database and
' the Shift-JIS drug master CSV. At load it reads settings from stock.ini, makes one-time table
' changes, and follows the startup path chosen by kousin.shoki: a first-run prompt, the normal
' monthly rollover check, or a wait on Form28. It imports YAKSUB20 drugs missing from zaiko into
' zaiko, sinki and tana, moves codes between CSV columns 2 and 40, refreshes prices and expiry
' limits, and makes Button7 blink while sinki has rows. Stored dates are era strings such as
' R05/06/15, converted by hizuke and its inverses. Menu buttons disable this form and open other
' forms, and closing asks first, clears the temp folder, keeps a set number of dated backups and
' ends the program.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Runtime.InteropServices

Public Class Form6

    'iniファイル書き込み
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" _
    Alias "WritePrivateProfileStringA" _
    (ByVal lpAppName As String, _
     ByVal lpKeyName As String, _
     ByVal lpString As String, _
     ByVal lpFileName As String) As Integer

    'iniファイル読み込み
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" _
    Alias "GetPrivateProfileStringA" _
    (ByVal lpAppName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefValue As String, _
     ByVal lpReturnedString As String, _
     ByVal nSize As Integer, _
     ByVal lpFileName As String) As Integer

    '読み込み関数定義
    Function IniFileRead( _
    ByVal SecName As String, _
    ByVal KeyName As String, _
    ByVal DefValue As String, _
    ByVal Filename As String) As String

        Dim TmpVar As String
        Dim RtnCode As Long

        ' The buffer of 255 spaces limits how much of a value can be read; GetPrivateProfileString
        ' copies the value into it followed by a null character, and copies DefValue instead when
        ' the file, section or key is missing.
        TmpVar = Space$(255)
        RtnCode = GetPrivateProfileString( _
         SecName, KeyName, DefValue, TmpVar, Len(TmpVar), Filename)
        ' Keeps only the characters before the first null, so the padding spaces after it are
        ' dropped. A missing key read with default "" therefore comes back as an empty string,
        ' which every caller in Form6_Load treats as "not set yet".
        IniFileRead = Strings.Left(TmpVar, InStr(TmpVar, Chr(0)) - 1)

    End Function

    '書き込み関数定義
    Public Sub IniFileWrite( _
    ByVal SecName As String, _
    ByVal KeyName As String, _
    ByVal Param As String, _
    ByVal Filename As String)
        ' Creates the file, section or key as needed; the integer the API returns is not checked
        ' here.
        WritePrivateProfileString(SecName, KeyName, Param, Filename)
    End Sub

    'SQLのパラメータ設定
    Private Sub set_parameters(ByVal command As OleDbCommand, ByVal ParamArray values() As Object)
        ' Clearing first lets one command object be reused for several statements, each with a
        ' fresh parameter list, as sinki_yaku does with command4 and command5.
        command.Parameters.Clear()
        Dim p_no As Integer = 0
        For Each value As Object In values
            p_no = p_no + 1
            ' OleDb binds parameters by position to the ? marks, so the @p1, @p2 names only need
            ' to differ and the values must be passed in the order of the marks. Every value is
            ' sent as text, and Convert.ToString turns both Nothing and DBNull into an empty
            ' string.
            command.Parameters.AddWithValue("@p" & p_no, Convert.ToString(value))
        Next
    End Sub

    ''' <summary>
    ''' Holds the ini value sentei_ck; "ok" means the one-time code remapping at the end of
    ''' Form6_Load has run, and it also makes sinki_yaku map each code through sentei.
    ''' </summary>
    Public sentei_ck As String = ""

    ''' <summary>
    ''' ini flag b_class_tb_add; empty means the b_class table has not yet been created by
    ''' Form6_Load.
    ''' </summary>
    Public b_class_tb_add_ck As String = ""

    ''' <summary>
    ''' Temporary download folder; Form6_FormClosing deletes it together with everything inside.
    ''' </summary>
    Public jan_data_dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\temp"

    ''' <summary>
    ''' Date of the newest local .txt data file, in display form (year 年 month 月 day 日) and as an
    ''' 8-digit yyyyMMdd string, both set by Button14_Click.
    ''' </summary>
    Public genzai_jan_hyouji_day As String = ""
    Public genzai_jan_day As String = ""
    ''' <summary>
    ''' Date of the server file where the probe in Button14_Click stopped, in the same two forms;
    ''' they stay in public fields after the click returns.
    ''' </summary>
    Public new_jan_day As String = ""
    Public new_jan_hyouji_day As String = ""

    ''' <summary>
    ''' dir_mdb is read for YAKSUB20 drug rows in sinki_yaku and for dispensing history in
    ''' shuko_keisan; stock_mdb holds zaiko, sinki, tana, kousin and the other stock tables.
    ''' </summary>
    Public dir_mdb As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\recept.mdb"
    Public stock_mdb As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb"
    Public yakhot_mdb As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\yakhot.mdb"
    Public dir_yakhot As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\MEDIS.TXT"
    ''' <summary>
    ''' Drug master CSV read as Shift-JIS; every lookup in this form splits each line on commas and
    ''' compares column 2 or 40 after removing double quotes.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"
    ''' <summary>
    ''' Default backup location, used when stock.ini has no backup_folder key.
    ''' </summary>
    Public backup_dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock"
    Public dawnload_dir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\temp\"
    ''' <summary>
    ''' Progress step per YAKSUB20 row in sinki_yaku, with 30000 as the full bar.
    ''' </summary>
    Public bar_count1 As Integer = 0
    ''' <summary>
    ''' Set in the shoki "1" path of Form6_Load: getumatu is the last day of the previous month,
    ''' tukihajime the first of this month and sentukihajime the first of last month, the last two
    ''' in era form.
    ''' </summary>
    Public getumatu, tukihajime, sentukihajime As String
    ''' <summary>
    ''' Nothing in this form changes count or count1 after initialisation. Load waits for count to
    ''' become 1 or 2, and ends the program when count is 1 or count1 is 99.
    ''' </summary>
    Public count As Integer = 0
    Public count1 As Integer = 0
    ''' <summary>
    ''' BACKUP subfolder of the configured backup location; back_up creates it if missing and keeps
    ''' the dated copies there.
    ''' </summary>
    Public backup_folder As String = ""
    Public backup_yomikomi_folder As String = ""
    Public backup_ck As String = ""
    ''' <summary>
    ''' Number of backup files to keep, held as text and compared through Val in back_up.
    ''' </summary>
    Public backup_count As String = ""
    Public documentPath As String = ""
    ''' <summary>
    ''' Stored kousin_day and the day before it, both in era form; set at the end of Form6_Load only
    ''' when kousin_day is not empty.
    ''' </summary>
    Public calender_start As String = ""
    Public before_calender_start As String = ""
    ''' <summary>
    ''' ini start_taking: "off" makes the shoki "1" startup ask every time whether to import new
    ''' drugs; empty becomes "on".
    ''' </summary>
    Public start_data As String = ""
    ''' <summary>
    ''' ini flag nengou_ck; empty means nengou has not yet rewritten the stored limits to the new
    ''' era.
    ''' </summary>
    Public nengou_ck As String = ""
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Each menu button disables this form and shows another form non-modally; nothing in this
        ' form sets Enabled back, so the form stays disabled until other code does.
        Me.Enabled = False
        Form17.Show()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Enabled = False
        Form9.Show()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Enabled = False
        Form29.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Enabled = False
        Form3.Show()
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: ini settings and one-time table creation, the startup path chosen by
    ''' kousin.shoki, the era-date fields, the label with the latest data date, and last the two
    ''' one-time conversions guarded by ini flags.
    ''' </summary>
    Private Sub Form6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'iniファイルパス作成
        documentPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.ini"

        'b_classのテーブル作成の確認
        b_class_tb_add_ck = IniFileRead( _
        "WELTERA_stock", _
        "b_class_tb_add", _
        "", _
        documentPath)

        'b_classのテーブルを作成
        If b_class_tb_add_ck = "" Then
            ' Runs once: the ini key is written as "ok" only after CREATE TABLE succeeds, so an
            ' exception here leaves the key empty and the creation is tried again on the next
            ' start.
            Dim connectionb As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim commandb As OleDbCommand = connectionb.CreateCommand
            commandb.CommandText = "create table b_class (id TEXT(50),b_name TEXT(50),b1 TEXT(50),b2 TEXT(50),b3 TEXT(50))"
            connectionb.Open()
            commandb.ExecuteNonQuery()
            connectionb.Close()
            IniFileWrite("WELTERA_stock", "b_class_tb_add", "ok", documentPath)
        End If

        ' Unset keys fall back to defaults: the weltera_stock folder, backup on, 7 copies, and
        ' the startup prompt on.
        backup_yomikomi_folder = IniFileRead( _
        "WELTERA_stock", _
        "backup_folder", _
        "", _
        documentPath)

        If backup_yomikomi_folder = "" Then
            backup_yomikomi_folder = backup_dir
        End If

        ' For example, with no backup_folder key the copies go to
        ' MyDocuments\weltera_stock\BACKUP.
        backup_folder = backup_yomikomi_folder & "\BACKUP"

        backup_ck = IniFileRead( _
        "WELTERA_stock", _
        "backup_ck", _
        "", _
        documentPath)

        If backup_ck = "" Then
            backup_ck = "on"
        End If

        backup_count = IniFileRead( _
        "WELTERA_stock", _
        "backup_count", _
        "", _
        documentPath)

        If backup_count = "" Then
            backup_count = "7"
        End If

        start_data = IniFileRead( _
"WELTERA_stock", _
"start_taking", _
"", _
documentPath)

        If start_data = "" Then
            start_data = "on"
        End If

        nengou_ck = IniFileRead( _
"WELTERA_stock", _
"nengou_ck", _
"", _
documentPath)

        ' SELECT INTO fails once all_go_out exists, and the catch jumps past the ALTER, so copying
        ' go_out and adding its five extra columns happen only while all_go_out is absent.
        Dim connection_a As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Try
            Dim command_a As OleDbCommand = connection_a.CreateCommand
            command_a.CommandText = "select * into all_go_out from go_out"
            connection_a.Open()
            command_a.ExecuteNonQuery()
            connection_a.Close()
        Catch ex As Exception
            connection_a.Close()
            GoTo ab
        End Try

        ' Adds text columns a1 to a5 to the fresh copy; unlike the copy above, a failure here is
        ' not caught.
        Dim connection0 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command0 As OleDbCommand = connection0.CreateCommand
        command0.CommandText = "ALTER TABLE all_go_out ADD COLUMN a1 TEXT(50),a2 TEXT(50),a3 TEXT(50),a4 TEXT(50),a5 TEXT(50)"
        connection0.Open()
        command0.ExecuteNonQuery()
        connection0.Close()
ab:
        Dim datetemp As String = ""
        ' kousin.shoki in row 1 selects the startup path: "0" asks Form36 first, "1" does the
        ' normal monthly check, "2" opens Form28 and waits.
        Dim connection2 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command2 As OleDbCommand = connection2.CreateCommand
        command2.CommandText = "SELECT shoki FROM kousin WHERE number = '1'"
        connection2.Open()
        ' If row 1 is missing, ExecuteScalar returns Nothing, which VB compares as equal only to
        ' an empty string, so none of the branches below run and the load continues at kousin_end.
        datetemp = command2.ExecuteScalar
        connection2.Close()

        If datetemp = "0" Then
            ' Form36 leaves its answer in count1: 2 registers every drug at zero through Form37,
            ' 1 opens Form28 as shoki "2" does, 99 (closed) ends the program below.
            Form36.ShowDialog()
            If count1 = 2 Then Form37.Show()
            ' Jumps into the shoki "2" block so both paths share the Form28 wait loop below.
            If count1 = 1 Then GoTo shoki_hand

        ElseIf datetemp = "1" Then
            ' Set when the user declines the update; it also skips the monthly rollover further
            ' down.
            Dim business_end As Integer = 0

            ' With start_taking "off" the user is asked on every start; with any other value the
            ' question is asked only once the code remapping has run (sentei_ck "ok").
            If start_data = "off" Then
                If MsgBox("データ更新しますか", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "データ更新") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    sinki_yaku()
                    ' sinki_yak_ck after the import makes Button7 blink if sinki now has rows.
                    sinki_yak_ck()
                Else
                    'ユーザーが[いいえ]をクリックした場合の処理
                    business_end = 1
                End If
            Else
                sentei_ck = IniFileRead( _
    "WELTERA_stock", _
    "sentei_ck", _
    "", _
    documentPath)
                If sentei_ck = "ok" Then
                    If MsgBox("YAKSUB20の薬品データを取込みますか", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "データ取込み") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                        ' Same pair as above: import, then refresh the Button7 blink from the
                        ' sinki row count.
                        sinki_yaku()
                        sinki_yak_ck()
                    End If
                End If

            End If

            Dim kousin_text As String = ""
            ' A missing row or unreadable value leaves kousin_text empty, and an empty kousin_text
            ' turns the rollover off.
            Try
                Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                Dim command As OleDbCommand = connection.CreateCommand
                command.CommandText = "SELECT kousin_day FROM kousin WHERE number = '1'"
                connection.Open()
                kousin_text = command.ExecuteScalar
                connection.Close()
            Catch
                kousin_text = ""
            End Try

            ' Read without a Try; the rollover below runs only when tana_day is "0".
            Dim connection8 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim command8 As OleDbCommand = connection8.CreateCommand
            command8.CommandText = "SELECT tana_day FROM kousin WHERE number = '1'"
            connection8.Open()
            Dim tana_day As String = command8.ExecuteScalar
            connection8.Close()

            ' Now is passed as text, so hizuke_h expects it rendered as yyyy/MM/dd. For 2023/06/15
            ' hizuke_h gives R05/06/15, and the first 7 characters, R05/06/, are year and month
            ' with the slash; tukihajime then becomes R05/06/01.
            Dim now_day As String = Strings.Left(hizuke_h(Now), 7)
            Dim kousin As String = Strings.Left(kousin_text, 7)

            Dim kousin_day As Date = Now
            ' DateSerial builds the first of this month, and one day back gives the last day of
            ' the previous month, for example 2023/05/31 for any day in June 2023.
            getumatu = DateAdd("D", -1, DateSerial(Year(kousin_day), Month(kousin_day), 1))

            tukihajime = now_day & "01"
            ' First day of last month in era form, for example R05/05/01 in June 2023.
            sentukihajime = hizuke_h(DateAdd("m", -1, DateSerial(Year(kousin_day), Month(kousin_day), 1)))

            If business_end <> 1 Then
                Dim kousin_deta As Integer = 0
                ' Whole months between the stored update date, converted back to western form, and
                ' today. For example, R05/04/01 with today 2023/06/15 gives 2. The rollover needs
                ' more than 1 and tana_day = "0". With no stored date it stays 0.
                If kousin_text <> "" Then kousin_deta = Val(DateDiff("m", hizuke(kousin_text), Now))

                ' DateDiff counts month boundaries, not full months, so R05/05/31 against
                ' 2023/06/01 gives 1 and does not qualify, while R05/04/30 against 2023/06/01
                ' gives 2 and does.
                If tana_day = "0" AndAlso kousin_deta > 1 Then
                    Me.Cursor = Cursors.WaitCursor
                    If kousin_text <> "" Then

                        ' Form8's getuji_kousin runs between Show and Close, so the whole call
                        ' returns before the stored date is changed below.
                        Form8.Show()

                        Form8.getuji_kousin()

                        Form8.Close()

                        Dim connectionf As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim commandf As OleDbCommand = connectionf.CreateCommand
                        Dim zen_getuji As String
                        Dim nowf As Date = Now
                        ' Month minus one rolls back through DateSerial: in January 2024 this is
                        ' DateSerial(2024, 0, 1), that is 2023/12/01, stored as R05/12/01. With
                        ' the first of last month stored, a later start in the same month sees one
                        ' boundary and skips the rollover; it runs again a month later.
                        zen_getuji = hizuke_h(DateSerial(nowf.Year, nowf.Month - 1, 1))
                        commandf.CommandText = "UPDATE kousin SET kousin_day = ? WHERE number = '1'"
                        set_parameters(commandf, zen_getuji)
                        connectionf.Open()
                        commandf.ExecuteNonQuery()
                        connectionf.Close()

                        commandf.Dispose()

                    End If

                End If
            End If

            ' Restores the cursor on every path through shoki "1", including those where it was
            ' never changed.
            Me.Cursor = Cursors.Default

        ElseIf datetemp = "2" Then
shoki_hand:
            ' Form28 is non-modal, so this loop keeps pumping messages with DoEvents until count
            ' becomes 1 or 2; without DoEvents Form28 could not respond and the loop would never
            ' end.
            Form28.Show()

            Do
                Application.DoEvents()
                If count = 1 Then
                    Exit Do
                End If

                ' count 2 skips the button disabling and goes on with the normal end of the load.
                If count = 2 Then GoTo kousin_end
            Loop

            'フォームボタン使用不能

            Me.Button1.Enabled = False
            Me.Button2.Enabled = False
            Me.Button4.Enabled = False
            Me.Button3.Enabled = False
            Me.Button8.Enabled = False
            Me.Button10.Enabled = False
            Me.Button5.Enabled = False
            Me.Button7.Enabled = False
            Me.Button12.Enabled = False

            ' End stops the program at once; FormClosing is not raised, so neither the
            ' confirmation, the temp cleanup nor back_up runs.
            If count = 1 Then
                End
            End If
        End If
kousin_end:
        ' Read again because the rollover above may have changed kousin_day.
        Dim kousin_text1 As String = ""

        Try
            Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim command As OleDbCommand = connection.CreateCommand
            command.CommandText = "SELECT kousin_day FROM kousin WHERE number = '1'"
            connection.Open()
            kousin_text1 = command.ExecuteScalar
            connection.Close()
        Catch
            kousin_text1 = ""
        End Try

        If kousin_text1 <> "" Then
            calender_start = kousin_text1
            ' Example: R05/06/01 becomes 2023/06/01 through hizuke, one day earlier is 2023/05/31,
            ' and hizuke_h turns that into R05/05/31.
            before_calender_start = hizuke_h(DateAdd("d", -1, hizuke(kousin_text1)))

        End If

        If count1 = 99 Then
            End
        End If

        Dim files() As String
            ' .txt files are searched in weltera_stock and all of its subfolders.
            files = System.IO.Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock", _
                                      "*.txt", _
                                      System.IO.SearchOption.AllDirectories)

        'ファイル名を逆順にソート
        System.Array.Sort(files.Select(Function(n) System.IO.Path.GetFileName(n)).ToArray(), files)
        ' Sorting uses the bare file names as keys and moves the full paths with them, so folder
        ' names do not affect the order; reversing then puts the greatest name first.
        System.Array.Reverse(files)

        ' The last 12 characters are taken as yyyyMMdd.txt, so a name ending in 20230601.txt shows
        ' 2023年06月01日版.
        If files.Length > 0 Then
            '最新の更新日付表示
            Label2.Text = Strings.Left(Strings.Right(files(0), 12), 4) & "年" & Strings.Mid(Strings.Right(files(0), 12), 5, 2) & "月" & Strings.Mid(Strings.Right(files(0), 12), 7, 2) & "日版"

        Else
            Label2.Text = "NO DATA"
        End If

        If nengou_ck = "" Then
            ' nengou catches its own exceptions, so the flag is written whether or not every row
            ' was converted.
            nengou()
            IniFileWrite( _
    "WELTERA_stock", _
    "nengou_ck", _
    "ok", _
    documentPath)

        End If

        sentei_ck = IniFileRead( _
"WELTERA_stock", _
"sentei_ck", _
"", _
documentPath)

        ' The four steps run once, in this order: codes are moved to their column 2 form, sinki
        ' rows already covered by zaiko are dropped, Button7's blink is refreshed from the
        ' remaining sinki rows, and prices are recomputed for the codes now in zaiko. The flag is
        ' written only after all four return.
        If sentei_ck <> "ok" Then
            sentei_code_warite()
            sentei_sinki()
            sinki_yak_ck()
            yaka_koushin()
            IniFileWrite( _
"WELTERA_stock", _
"sentei_ck", _
"ok", _
documentPath)
        End If


    End Sub

    ''' <summary>
    ''' Converts an era date such as R05/04/01 or H30/12/01 to a western date string: an H year
    ''' becomes year + 1988 and any other prefix year + 2018, keeping the /MM and /dd parts. Str
    ''' puts a space before a non-negative number, so R05/04/01 gives " 2023/04/01" and H30/12/01
    ''' gives " 2018/12/01".
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            '西暦：H31年＝2019年
            hizuke = Str(2018 + (Val(Mid(s, 2, 2)))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
    End Function

    ''' <summary>
    ''' Inverse of hizuke for a yyyy/MM/dd string. And binds tighter than Or, so May 2019 and later
    ''' become R with a two-digit year and earlier dates become H with the year minus 1988, not
    ''' zero-padded. For example 2023/06/15 gives R05/06/15, 2019/04/30 gives H31/04/30, and
    ''' 1997/01/10 gives H9/01/10.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String

        Dim s_bun As String

        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            s_bun = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & s_bun & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            s_bun = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & s_bun & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If

    End Function

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Enabled = False
        Form5.Show()

    End Sub

    ''' <summary>
    ''' A Yes answer never returns to normal closing: after the cleanup, End stops the program,
    ''' which also closes every other open form.
    ''' </summary>
    Private Sub Form6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If MsgBox("終了してもよろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            ' [いいえ]が選択されたとき
            e.Cancel = True
        Else
            ' Recursive delete of the temporary JAN download folder, skipped when it does not
            ' exist.
            If System.IO.Directory.Exists(jan_data_dir) Then
                System.IO.Directory.Delete(jan_data_dir, True)
            End If
            'バックアップ処理呼び出し
            If backup_ck = "on" Then
                ' Backs up only when backup_ck is exactly "on"; any other stored value turns the
                ' backup off.
                back_up()

            End If
            End

        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Enabled = False
        Form13.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Enabled = False
        Form15.Show()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Asks before opening Form18; No leaves this form enabled.
        If MsgBox("棚卸集計をします", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "棚卸") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
            Me.Enabled = False
            Form18.Show()
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Enabled = False
        Form21.Show()

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Me.Enabled = False
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Finds YAKSUB20 drugs missing from zaiko and registers them with stock 0 in zaiko, sinki and
    ''' tana. Rows pass from DataGridView2 (all YAKSUB20 rows) to DataGridView3 (the new drugs) and
    ''' then to the three inserts, with Form30 showing progress; each price, class and limit comes
    ''' from a fresh scan of the drug master CSV.
    ''' </summary>
    Public Sub sinki_yaku()

        Form30.Show()
        ' The bar always runs to 30000; the per-row step is computed below from the row count.
        Form30.ProgressBar1.Maximum = 30000
        Form30.ProgressBar1.Value = 0
        Application.DoEvents()

        ' Nine columns, indexed 0 to 8 in the order added; the code below addresses them only by
        ' index and then sets the headers again.
        DataGridView3.Columns.Add(1, "knpplus")
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns.Add(1, "yakname")
        DataGridView3.Columns(1).HeaderText = "yakname"
        DataGridView3.Columns.Add(1, "amount")
        DataGridView3.Columns(2).HeaderText = "amount"
        DataGridView3.Columns.Add(1, "yakunit")
        DataGridView3.Columns(3).HeaderText = "yakunit"
        DataGridView3.Columns.Add(1, "z_day")
        DataGridView3.Columns(4).HeaderText = "z_day"
        DataGridView3.Columns.Add(1, "yakcost")
        DataGridView3.Columns(5).HeaderText = "yakcost"
        DataGridView3.Columns.Add(1, "s_cost")
        DataGridView3.Columns(6).HeaderText = "s_cost"
        DataGridView3.Columns.Add(1, "zaikei")
        DataGridView3.Columns(7).HeaderText = "zaikei"
        DataGridView3.Columns.Add(1, "limit")
        DataGridView3.Columns(8).HeaderText = "limit"
        Dim Connectiona As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        Dim commanda As OleDbCommand = Connectiona.CreateCommand
        Dim adaptera As OleDbDataAdapter = New OleDbDataAdapter(commanda)
        Dim tablea As DataTable = New DataTable

        ' Only the first 9 characters of knpplus are taken, so DataGridView2 column 0 is that
        ' 9-character code, followed by name, unit and price.
        commanda.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20"

        adaptera.Fill(tablea)
        DataGridView2.DataSource = tablea
        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        tablea.Dispose()
        adaptera.Dispose()
        commanda.Dispose()
        Connectiona.Dispose()

        'DataGridView2にコテーション（中区切点）を置換により削除
        For i As Integer = 0 To DataGridView2.RowCount - 1

            ' Double quotes are removed from names before they are compared or inserted.
            DataGridView2(1, i).Value = DataGridView2(1, i).Value.Replace("""", "")
        Next

        ' Fix keeps step × rows at or below 30000, so the additions below never pass the maximum;
        ' 12,000 rows, for example, give a step of 2.
        bar_count1 = CInt(Fix(30000 / DataGridView2.RowCount))

        ' Resets stock_mdb to the default path before the lookups and inserts.
        stock_mdb = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\stock.mdb"

        Dim connection5 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command5 As OleDbCommand = connection5.CreateCommand


        connection5.Open()

        Dim sentei_code As String = ""
        ' This local count1 hides the public field, so the Form36 result kept there is not
        ' touched; the local counts rows added to DataGridView3 and indexes the new row.
        Dim count1 As Integer = 0
        For i As Integer = 0 To DataGridView2.RowCount - 1

            ' sentei_ck is read from the ini again on every row.
            sentei_ck = IniFileRead( _
"WELTERA_stock", _
"sentei_ck", _
"", _
documentPath)

            ' Before the remapping codes are used as read; after it each code is mapped through
            ' sentei, and a code that maps to a different one is left out by the check below.
            If sentei_ck <> "ok" Then
                sentei_code = DataGridView2(0, i).Value
            Else
                sentei_code = sentei(DataGridView2(0, i).Value)
            End If

            command5.CommandText = "SELECT yakname FROM zaiko WHERE knpplus = ?"
            set_parameters(command5, sentei_code)

            ' A row is added only when zaiko has no entry for the code and sentei did not change
            ' it; CStr turns a missing result (Nothing) into an empty string.
            If (CStr(command5.ExecuteScalar) = "") _
            And (sentei_code = DataGridView2(0, i).Value) Then
                DataGridView3.Rows.Add()
                DataGridView3(0, count1).Value = sentei_code
                DataGridView3(1, count1).Value = DataGridView2(1, i).Value
                DataGridView3(3, count1).Value = DataGridView2(2, i).Value
                DataGridView3(4, count1).Value = ""
                DataGridView3(5, count1).Value = sentei_yaka(sentei_code)
                ' zaikei looks up the unmapped code and falls back to "9".
                DataGridView3(7, count1).Value = zaikei(DataGridView2(0, i).Value)
                ' limit_k rescans the CSV on each of its three calls for the same code.
                If limit_k(sentei_code) = "" Then
                    DataGridView3(8, count1).Value = ""
                Else
                    DataGridView3(8, count1).Value = hizuke_h_h(limit_k(sentei_code))
                    ' Era strings compare character by character, so R05/03/31 < R05/06/15 and any
                    ' H date sorts before any R date; a limit already past sets the price to "0".
                    If hizuke_h_h(limit_k(sentei_code)) < hizuke_h(Now) Then
                        DataGridView3(5, count1).Value = "0"
                    End If
                End If
                count1 = count1 + 1
            End If
            ' Advances only while below 30000 and pumps messages so Form30 repaints during the
            ' loop.
            If Form30.ProgressBar1.Value < 30000 Then
                Form30.ProgressBar1.Value = Form30.ProgressBar1.Value + bar_count1
                Application.DoEvents()
            End If
        Next
        connection5.Close()

        Form30.ProgressBar1.Value = Form30.ProgressBar1.Maximum
        Application.DoEvents()
        ' Disposing the default instance means the next use of Form30 creates a new form with a
        ' fresh bar.
        Form30.Dispose()

        ' Columns 4, 6 and 7 are hidden, and of the visible columns only the stock column 2 is
        ' editable.
        DataGridView3.Columns(4).Visible = False
        DataGridView3.Columns(6).Visible = False
        DataGridView3.Columns(7).Visible = False
        DataGridView3.Columns(1).HeaderText = "薬品名"
        DataGridView3.Columns(1).Width = 250
        DataGridView3.Columns(2).HeaderText = "在庫数"
        DataGridView3.Columns(2).Width = 80
        DataGridView3.Columns(3).HeaderText = "単位"
        DataGridView3.Columns(3).Width = 60
        DataGridView3.Columns(0).HeaderText = "基金コード"
        DataGridView3.Columns(0).Width = 85
        DataGridView3.Columns(5).HeaderText = "薬価"
        DataGridView3.Columns(5).Width = 60

        DataGridView3.Columns(8).HeaderText = "経過措置"
        DataGridView3.Columns(8).Width = 80

        DataGridView3.Columns(0).ReadOnly = True
        DataGridView3.Columns(1).ReadOnly = True
        DataGridView3.Columns(2).ReadOnly = False
        DataGridView3.Columns(3).ReadOnly = True
        DataGridView3.Columns(5).ReadOnly = True
        DataGridView3.Columns(8).ReadOnly = True

        If DataGridView3.RowCount > 0 Then
            DataGridView3.Rows(0).Selected = False
        End If

        ' The stored kousin_day becomes the date field of every row inserted below.
        Dim kousin_temp As String = ""
        Dim Connection3 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command3 As OleDbCommand = Connection3.CreateCommand
        command3.CommandText = "SELECT kousin_day FROM kousin WHERE number = '1'"
        Connection3.Open()
        kousin_temp = command3.ExecuteScalar
        Connection3.Close()

        For i As Integer = 0 To DataGridView3.RowCount - 1

            Dim connection4 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim command4 As OleDbCommand = connection4.CreateCommand
            connection4.Open()
            command4.CommandText = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
            ' zaiko takes 13 values by position: code, name, stock "0", unit, kousin_day, price,
            ' two blanks, class and four blanks. Whatever is typed into grid column 2 is not used;
            ' "0" is written.
            set_parameters(command4, DataGridView3(0, i).Value, DataGridView3(1, i).Value, "0", DataGridView3(3, i).Value, kousin_temp, DataGridView3(5, i).Value, "", "", DataGridView3(7, i).Value, "", "", "", "")
            command4.ExecuteNonQuery()

            command4.CommandText = "INSERT INTO sinki VALUES (?,?,?,?,?,?,?,?,?)"
            ' sinki gets the first nine of the same values; its row count drives the Button7 blink
            ' in sinki_yak_ck.
            set_parameters(command4, DataGridView3(0, i).Value, DataGridView3(1, i).Value, "0", DataGridView3(3, i).Value, kousin_temp, DataGridView3(5, i).Value, "", "", DataGridView3(7, i).Value)
            command4.ExecuteNonQuery()

            command4.CommandText = "INSERT INTO tana VALUES (?,?,?,?,?)"
            ' tana gets code and name with three blanks; each row opens its own connection for the
            ' three inserts.
            set_parameters(command4, DataGridView3(0, i).Value, DataGridView3(1, i).Value, "", "", "")
            command4.ExecuteNonQuery()
            connection4.Close()
        Next

    End Sub

    ''' <summary>
    ''' Converts an 8-digit yyyyMMdd string to era form, and "0" to an empty string. Val of the
    ''' whole string sets the cut at exactly 20190501: 20230331 gives R05/03/31 and 20190430 gives
    ''' H31/04/30.
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String

        Dim s_bun As String

        If s = "0" Then
            hizuke_h_h = ""
        Else

            If Val(s) >= 20190501 Then
                s_bun = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & s_bun & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            Else
                s_bun = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & s_bun & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns column 27 of the first CSV line whose column 2 equals the code, or "9" when no line
    ''' matches or the value is empty. Lines are split on every comma with no quote handling, and
    ''' each line read must have at least 28 fields or the index throws.
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String

        Dim temp As String = ""
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(27)
            s2 = s2.Replace("""", "")

            If k_number = s1 Then
                temp = s2
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()
        If temp = "" Then
            temp = "9"
        End If
        zaikei = temp
    End Function

    ''' <summary>
    ''' Returns column 33 of the first line whose column 2 matches; a value of "0", or no matching
    ''' line, gives an empty string, which sinki_yaku shows as no limit.
    ''' </summary>
    Private Function limit_k(ByVal limit As String) As String

        Dim temp As String = ""
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(33)
            s2 = s2.Replace("""", "")

            If limit = s1 Then
                temp = s2
                If temp <> "0" Then
                    Exit While
                Else
                    temp = ""
                    Exit While
                End If
            End If

            line = sr.ReadLine()
        End While

        sr.Close()

        limit_k = temp
    End Function

    ''' <summary>
    ''' Sums heft × days over the history rows dated on or after h_day for one 9-character code.
    ''' Parameters follow the order of the ? marks: h_day, then knpplus. Example: rows with (3, 7)
    ''' and (2, 14) give 21 + 28 = 49, returned by Str as " 49"; no rows give " 0".
    ''' </summary>
    Private Function shuko_keisan(ByVal knpplus As String, ByVal h_day As String) As String

        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir_mdb)
        Dim command As OleDbCommand = Connection.CreateCommand
        Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(command)
        Dim table As DataTable = New DataTable

        command.CommandText = "SELECT RPPSTMHIST.stmday, Left(RPPSTMPHY.knpplus, 9), RPPSTMPHY.yakname, RPPSTMPHY.heft, RPPSTMPHY.yakunit, RPPSTMINFO.days FROM RPPSTMHIST INNER JOIN (RPPSTMBYOIN INNER JOIN (RPPSTMINFO INNER JOIN RPPSTMPHY ON RPPSTMINFO.infocode = RPPSTMPHY.r_infocode) ON RPPSTMBYOIN.paycode = RPPSTMINFO.r_paycode) ON RPPSTMHIST.stmcode = RPPSTMBYOIN.r_stmcode WHERE RPPSTMHIST.stmday >=? and Left(RPPSTMPHY.knpplus, 9) =? ORDER BY RPPSTMHIST.stmday"
        set_parameters(command, h_day, knpplus)

        adapter.Fill(table)
        ' The rows are read back through DataGridView4, so this call replaces whatever that grid
        ' was showing.
        DataGridView4.DataSource = table
        DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        table.Dispose()
        adapter.Dispose()
        command.Dispose()
        Connection.Dispose()

        Dim temp As Decimal = 0
        Dim ct As Integer
        Dim a As Integer
        ct = 0
        a = DataGridView4.RowCount
        Do While ct < a
            ' Val treats empty or non-numeric cells as 0, so such rows add nothing.
            temp = temp + (Val(DataGridView4(3, ct).Value) * Val(DataGridView4(5, ct).Value))
            ct = ct + 1
        Loop

        shuko_keisan = Str(temp)

    End Function

    ''' <summary>
    ''' Each tick lowers Tag by one and alternates the caption between blank (even) and red text
    ''' (odd), which makes the button blink; nothing here stops the timer once Tag passes zero.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Tag = Timer1.Tag - 1
        If Fix(Timer1.Tag) Mod 2 = 0 Then
            Button7.Text = ""
        Else
            Button7.Text = "新規登録薬品"
            Button7.ForeColor = Color.Red
        End If

    End Sub

    ''' <summary>
    ''' Counts sinki rows: any row starts the blink at 800 ms per tick from Tag 20, and none stops
    ''' the timer and restores the black caption.
    ''' </summary>
    Public Sub sinki_yak_ck()
        Dim sinki_count As String = ""
        Dim connection9 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command9 As OleDbCommand = connection9.CreateCommand
        command9.CommandText = "select count(*) from sinki"
        connection9.Open()
        sinki_count = command9.ExecuteScalar
        connection9.Close()
        If Val(sinki_count) > 0 Then
            Timer1.Interval = 800
            Timer1.Tag = 20
            Timer1.Enabled = True
        Else
            Button7.Text = "新規登録薬品"
            Button7.ForeColor = Color.Black
            Timer1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Finds the newest server data date no older than the local data, keeps it in new_jan_day and
    ''' new_jan_hyouji_day, then disables this form and opens Form41.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        If MsgBox("ＪＡＮデータ更新しますか？" & ControlChars.CrLf & "(インターネット接続が必要になります)", MsgBoxStyle.YesNo, "ＪＡＮデータ更新") = MsgBoxResult.Yes Then

            ' Checks only that some network interface is up; whether the server answers is found
            ' by the probe below.
            If Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
                MsgBox("インターネットに接続されていません", MsgBoxStyle.OkOnly, "接続確認")
                Exit Sub
            End If

            '手動更新用データ尋読込（文字列一致ファイル名降順）
            Dim files() As String
            files = System.IO.Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock", _
                                      "*.txt", _
                                      System.IO.SearchOption.AllDirectories)

            'ファイル名を逆順にソート
            System.Array.Sort(files.Select(Function(n) System.IO.Path.GetFileName(n)).ToArray(), files)
            System.Array.Reverse(files)
            Dim i As Integer = 1

            If files.Length > 0 Then
                '最新の更新日付表示
                genzai_jan_hyouji_day = Strings.Left(Strings.Right(files(0), 12), 4) & "年" & Strings.Mid(Strings.Right(files(0), 12), 5, 2) & "月" & Strings.Mid(Strings.Right(files(0), 12), 7, 2) & "日"
                genzai_jan_day = Strings.Left(Strings.Right(files(0), 12), 8)

            Else
                genzai_jan_day = ""
                genzai_jan_hyouji_day = ""

            End If

            ' Probes backwards one day at a time, starting from tomorrow. For example, on
            ' 2023/06/15 it tries 20230616, then 20230615, 20230614 and so on. It ends when some
            ' day's file answers, at the date of the local data (nothing newer), or when the server
            ' cannot be reached or fails other than with 404.
            Do

                Dim kyou As Date = Now
                Dim down_file As String = ""

                ' DateSerial carries a day past the month end, so day 31 + 1 becomes the first of
                ' the next month.
                down_file = Format(DateSerial(kyou.Year, kyou.Month, kyou.Day + i), "yyyyMMdd")

                Dim kakunin_url = "http://www2.medis.or.jp/hcode/moto_data/h" & down_file & ".lzh"

                Dim kakunin As String = kousin_day_get(kakunin_url)
                ' Any failure other than a 404 aborts the update with the offline message, before
                ' Form41 is opened.
                If kakunin = "error" Then
                    MsgBox("インターネットに接続されていません", MsgBoxStyle.OkOnly, "接続確認")
                    Exit Sub
                End If
                ' A probe answered with a Last-Modified time ends the loop at that date.
                ' Fixed-length yyyyMMdd strings compare in date order, so reaching the local date
                ' also ends it; with no local file genzai_jan_day is empty, no date is <= it, and
                ' only an answered probe ends the loop.
                If kakunin <> "none" OrElse down_file <= genzai_jan_day Then
                    new_jan_day = down_file
                    new_jan_hyouji_day = Strings.Left(down_file, 4) & "年" & Mid(down_file, 5, 2) & "月" & Mid(down_file, 7, 2) & "日"
                    Exit Do
                End If
                i = i - 1

            Loop

            Me.Enabled = False
            Form41.Show()
        End If

    End Sub

    ''' <summary>
    ''' Returns the Last-Modified time of the URL. A 404 (no file for that day) gives "none"; any
    ''' other exception, an unreachable server or another HTTP status, gives "error".
    ''' </summary>
    Private Function kousin_day_get(ByVal s As String) As String

        ' Starts empty; the successful request or one of the two catches below sets the final
        ' value.
        kousin_day_get = ""

        Try
            Dim httpReq As System.Net.HttpWebRequest = _
                CType(System.Net.HttpWebRequest.Create(s), System.Net.HttpWebRequest)

            'サーバーからの応答を受信するためのHttpWebResponseを取得
            Dim httpRes As System.Net.HttpWebResponse = _
            CType(httpReq.GetResponse(), System.Net.HttpWebResponse)

            'ページの最終更新日時 
            kousin_day_get = Format(httpRes.LastModified, "yyyy/MM/dd HH:mm:ss")

            '閉じる
            httpRes.Close()

        Catch ex As System.Net.WebException When TypeOf ex.Response Is System.Net.HttpWebResponse AndAlso CType(ex.Response, System.Net.HttpWebResponse).StatusCode = System.Net.HttpStatusCode.NotFound
            ' Lets the caller step on to the previous day.
            kousin_day_get = "none"
            Exit Function
        Catch ex As Exception
            kousin_day_get = "error"
            Exit Function
        End Try

    End Function

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Me.Enabled = False
        Form39.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        Me.Enabled = False
        Form33.Show()

    End Sub

    ''' <summary>
    ''' Copies stock_mdb to BACKUP\stockyyyyMMdd.mdb, overwriting a copy made the same day, then
    ''' deletes files until no more than backup_count remain.
    ''' </summary>
    Private Sub back_up()

        Try
            ' Dir returns an empty string when the folder is missing; a folder that cannot be
            ' created ends the backup with a message and no copy.
            If Dir(backup_folder, vbDirectory) = "" Then
                System.IO.Directory.CreateDirectory(backup_folder)
            End If
        Catch ex As Exception
            MsgBox("保存先がみつからずバックアップできませんでした")
            Exit Sub
        End Try

        System.IO.File.Copy(stock_mdb, backup_folder & "\stock" & Format(Now, "yyyyMMdd") & ".mdb", True)

        ' With backup_count "7" and eight files, the path that sorts first is deleted; for names
        ' like stock20230601.mdb that is the oldest date. A backup_count of "0" removes every
        ' file, the new copy included.
        While Val(My.Computer.FileSystem.GetFiles(backup_folder).Count) > Val(backup_count)
            Dim files() As String
            files = System.IO.Directory.GetFiles(backup_folder, _
                                          "*", _
                                          System.IO.SearchOption.AllDirectories)
            Array.Sort(files)
            Try
                System.IO.File.Delete(files(0))
            Catch ex As Exception
                MsgBox("保存先がみつからずバックアップできませんでした")
                Exit Sub
            End Try
        End While

    End Sub

    ''' <summary>
    ''' Removes one code from sinki; the Button7 blink is not refreshed here.
    ''' </summary>
    Public Sub sinki_dell(ByVal knpplus As String)

        Dim connection9 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command9 As OleDbCommand = connection9.CreateCommand
        Dim sentei_zaiko_delete As String = ""

        sentei_zaiko_delete = "DELETE FROM sinki WHERE knpplus = ?"

        command9.CommandText = sentei_zaiko_delete
        set_parameters(command9, knpplus)
        connection9.Open()
        command9.ExecuteNonQuery()
        connection9.Close()

    End Sub

    Private Sub ヘルプHToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ヘルプHToolStripMenuItem.Click
        Me.Enabled = False

        Form42.Show()

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Form43.Show()
        Me.Enabled = False

    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Form44.Show()
        Me.Enabled = False
    End Sub


    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Form45.Show()
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Rewrites zaiko limits to the new era: H31 dates from May on become R01, every H32 date
    ''' becomes R02, and a limit that does not match the era pattern is cleared and its price reset
    ''' through sentei_yaka. Any exception ends the method at abc, leaving rows already updated as
    ''' they are.
    ''' </summary>
    Public Sub nengou()

        Try
            Dim Connection9 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim command9 As OleDbCommand = Connection9.CreateCommand
            command9.CommandText = "SELECT COUNT(knpplus) FROM zaiko WHERE limit <> """""
            Connection9.Open()
            Dim a9 As String = command9.ExecuteScalar
            Connection9.Close()
        Catch ex As Exception

        End Try
        
        Try
            Dim counnection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim command As OleDbCommand = counnection.CreateCommand
            Dim adapter As OleDbDataAdapter = New OleDbDataAdapter(command)
            Dim table As DataTable = New DataTable

            ' In Jet SQL limit <> "" is not true for Null, so rows with a Null limit are left out
            ' as well as empty ones.
            command.CommandText = "SELECT knpplus, limit FROM zaiko WHERE limit <> """""

            'コマンドをdBAdapterに設定してテーブル作成
            adapter.Fill(table)
            Dim limit As String
            Dim ct As Integer = 0

            While ct < table.Rows.Count
                limit = table.Rows(ct)("limit")

                ' The pattern is not anchored, so it may match anywhere in the text. Examples:
                ' H31/06/30 becomes R01/06/30, H31/04/30 stays, H32/03/31 becomes R02/03/31, and
                ' R01/06/30 matches none of the three checks below and stays.
                If System.Text.RegularExpressions.Regex.IsMatch(limit, "[HR][0-9][0-9]/[0-9][0-9]/[0-9][0-9]") Then
                    '平成31年の場合
                    If System.Text.RegularExpressions.Regex.IsMatch(limit, "[H][3][1]/[0][5-9]/[0-9][0-9]") Then
                        Dim H_ck2 As String
                        H_ck2 = limit
                        H_ck2 = H_ck2.Replace("H31", "R01")

                        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command4 As OleDbCommand = Connection.CreateCommand
                        command4.CommandText = "UPDATE zaiko SET limit =? WHERE knpplus =?"
                        set_parameters(command4, H_ck2, table.Rows(ct)("knpplus"))
                        Connection.Open()
                        command4.ExecuteNonQuery()
                        Connection.Close()

                    End If

                    If System.Text.RegularExpressions.Regex.IsMatch(limit, "[H][3][1]/[1][0-2]/[0-9][0-9]") Then
                        Dim H_ck2 As String
                        H_ck2 = limit
                        H_ck2 = H_ck2.Replace("H31", "R01")

                        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command4 As OleDbCommand = Connection.CreateCommand
                        command4.CommandText = "UPDATE zaiko SET limit =? WHERE knpplus =?"
                        set_parameters(command4, H_ck2, table.Rows(ct)("knpplus"))
                        Connection.Open()
                        command4.ExecuteNonQuery()
                        Connection.Close()

                    End If

                    If System.Text.RegularExpressions.Regex.IsMatch(limit, "[H][3][2]/[0-9][0-9]/[0-9][0-9]") Then
                        Dim H_ck2 As String
                        H_ck2 = limit
                        H_ck2 = H_ck2.Replace("H32", "R02")

                        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command4 As OleDbCommand = Connection.CreateCommand
                        command4.CommandText = "UPDATE zaiko SET limit =? WHERE knpplus =?"
                        set_parameters(command4, H_ck2, table.Rows(ct)("knpplus"))
                        Connection.Open()
                        command4.ExecuteNonQuery()
                        Connection.Close()

                    End If
                Else
                    ' Example: 2020/03/31 fails the pattern, so limit becomes empty and yakcost is
                    ' replaced by the sentei_yaka price.
                    Dim sentei_yaka1 As String = sentei_yaka(table.Rows(ct)("knpplus"))
                    Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                    Dim command4 As OleDbCommand = Connection.CreateCommand
                    command4.CommandText = "UPDATE zaiko SET limit =? ,yakcost =? WHERE knpplus =?"
                    set_parameters(command4, "", sentei_yaka1, table.Rows(ct)("knpplus"))
                    Connection.Open()
                    command4.ExecuteNonQuery()
                    Connection.Close()
                End If

                ct = ct + 1
            End While

            table.Dispose()
            adapter.Dispose()
            command.Dispose()
            counnection.Dispose()
        Catch ex As Exception
            GoTo abc
        End Try
abc:

    End Sub

    ''' <summary>
    ''' Column 11 of the first line whose column 2 matches, or "0" when none does.
    ''' </summary>
    Private Function yaka(ByVal knp As String) As String

        Dim temp As String
        temp = "0"
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(11)
            s2 = s2.Replace("""", "")

            If knp = s1 Then
                temp = s2
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()

        yaka = temp
    End Function

    '１０桁→１０桁変換関数
    Private Function sentei(ByVal knp As String) As String

        ' Reverse lookup: finds the first line whose column 40 equals knp and returns its column
        ' 2; with no match knp comes back unchanged. For example, if one line has "A" in column 2
        ' and "B" in column 40, sentei("B") is "A", and sentei("A") is "A" unless "A" is itself in
        ' some column 40.
        Dim temp As String
        temp = ""
        ' temp2 marks a match, so a matching line with an empty column 2 returns an empty string
        ' rather than knp.
        Dim temp2 As Integer = "0"
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(40)
            s2 = s2.Replace("""", "")

            If knp = s2 Then
                temp = s1
                temp2 = 1
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()
        If temp2 = 0 Then
            temp = knp
        End If

        sentei = temp

    End Function

    '１０桁→薬品名（非表示取り込み）
    Private Function sentei_name(ByVal knp As String) As String

        ' Name (column 4) of the first line whose column 40 equals knp, or an empty string when
        ' none does; sentei_code_warite uses it to name the moved row.
        Dim temp As String
        temp = ""
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String
        Dim s3 As String = ""
        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(40)
            s2 = s2.Replace("""", "")
            s3 = vals(4)
            s3 = s3.Replace("""", "")

            If knp = s2 Then
                temp = s3
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()

        sentei_name = temp

    End Function

    '１０桁→１０桁変換関数
    Private Function sentei2(ByVal knp As String) As String

        ' Forward lookup, the opposite of sentei: column 40 of the first line whose column 2
        ' equals knp, or "0" when no line matches; an empty column 40 gives an empty string.
        Dim temp As String
        temp = "0"
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(40)
            s2 = s2.Replace("""", "")

            If knp = s1 Then
                temp = s2
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()

        sentei2 = temp

    End Function

    Private Function sentei_kakunin(ByVal knp As String) As String
        ' Returns zaiko's name for the code and serves as an existence test. A missing row gives
        ' Nothing, which VB compares as equal to an empty string; any failure, including a Null
        ' name that cannot become a String, gives an empty string.
        Dim temp3 As String = ""
        Try
            Dim Connectionb As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
            Dim commandb As OleDbCommand = Connectionb.CreateCommand
            commandb.CommandText = "SELECT yakname FROM zaiko WHERE knpplus = ?"
            set_parameters(commandb, knp)
            Connectionb.Open()
            temp3 = commandb.ExecuteScalar
            Connectionb.Close()
        Catch ex As Exception
            temp3 = ""
        End Try
        sentei_kakunin = temp3

    End Function

    Sub sentei_sinki()

        ' Drops sinki rows whose drug is already in zaiko under its column 40 counterpart or under
        ' the code sentei maps it to; because sentei returns an unmapped code unchanged, a sinki
        ' code that is itself in zaiko is dropped too.
        Dim Connection20 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command20 As OleDbCommand = Connection20.CreateCommand
        Dim adapter20 As OleDbDataAdapter = New OleDbDataAdapter(command20)
        Dim table20 As DataTable = New DataTable
        command20.CommandText = "SELECT knpplus, yakname FROM sinki"
        adapter20.Fill(table20)
        DataGridView4.DataSource = table20
        table20.Dispose()
        adapter20.Dispose()
        command20.Dispose()
        Connection20.Dispose()

        ' Form30 is shown only when sinki has rows; otherwise the method does nothing more.
        If DataGridView4.RowCount > 0 Then
            Dim sentei_knp As String = ""
            Dim s_sentei_knp As String = ""
            Dim bar_count As Integer = 0

            Form30.Show()
            Form30.ProgressBar1.Value = 0
            Form30.Text = "選定療養対応(sinki)"
            Form30.Label1.Text = ""
            ' Assigning 2000 / rows to an Integer rounds to the nearest whole step, so 3 rows give
            ' 667.
            bar_count = 2000 / DataGridView4.RowCount

            Dim i As Integer = 0
            Dim b As Integer = DataGridView4.RowCount()

            Do While i < b

                sentei_knp = DataGridView4.Rows(i).Cells(0).Value
                s_sentei_knp = sentei(sentei_knp)
                Form30.Label1.Text = DataGridView4.Rows(i).Cells(1).Value
                ' sentei2 gives "0" for an unmatched code, which then matches only a zaiko row
                ' whose knpplus is "0".
                If sentei_kakunin(sentei2(sentei_knp)) <> "" Or sentei_kakunin(s_sentei_knp) <> "" Then
                    Try
                        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command As OleDbCommand = Connection.CreateCommand
                        Dim sentei_sinki_delete As String = ""
                        Dim s_s_sentei_knp As String = sentei(sentei_knp)
                        sentei_sinki_delete = "DELETE FROM sinki WHERE knpplus = ?"
                        command.CommandText = sentei_sinki_delete
                        ' Deletes by the original sinki code; an exception on one row is ignored
                        ' and the loop goes on.
                        set_parameters(command, sentei_knp)
                        Connection.Open()
                        command.ExecuteNonQuery()
                        Connection.Close()
                    Catch ex As Exception

                    End Try

                End If

                i = i + 1
                If Form30.ProgressBar1.Value < 2000 Then

                    Form30.ProgressBar1.Value = Form30.ProgressBar1.Value + bar_count
                    Application.DoEvents()
                End If

            Loop
            Form30.ProgressBar1.Value = Form30.ProgressBar1.Maximum
            Application.DoEvents()
            Form30.Dispose()
        End If

    End Sub

    Public Sub sentei_taiou()

        ' For each zaiko code that has a column 40 counterpart, removes that counterpart from
        ' zaiko, tana and sinki when it also has a zaiko row, keeping the code as read.
        Dim Connection20 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command20 As OleDbCommand = Connection20.CreateCommand
        Dim adapter20 As OleDbDataAdapter = New OleDbDataAdapter(command20)
        Dim table20 As DataTable = New DataTable
        command20.CommandText = "SELECT knpplus, yakname FROM zaiko"

        'コマンドをdBAdapterに設定してテーブル作成
        adapter20.Fill(table20)
        DataGridView4.DataSource = table20
        table20.Dispose()
        adapter20.Dispose()
        command20.Dispose()
        Connection20.Dispose()
        Dim sentei_knp As String = ""

        For i As Integer = 0 To DataGridView4.RowCount - 1

            sentei_knp = DataGridView4.Rows(i).Cells(0).Value
            sentei(sentei_knp)
            '基金コードが同じ薬品が存在した場合
            If sentei2(sentei_knp) <> "0" Then
                ' sentei2 is called again for each statement, rescanning the CSV every time.
                If sentei_kakunin(sentei2(sentei_knp)) <> "" Then
                    Try

                        Dim Connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command As OleDbCommand = Connection.CreateCommand
                        Dim sentei_zaiko_delete As String = ""
                        sentei(sentei_knp)
                        sentei_zaiko_delete = "DELETE FROM zaiko WHERE knpplus = ?"

                        command.CommandText = sentei_zaiko_delete
                        set_parameters(command, sentei2(sentei_knp))
                        Connection.Open()
                        command.ExecuteNonQuery()
                        Connection.Close()

                        Dim Connection10 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command10 As OleDbCommand = Connection10.CreateCommand
                        Dim sentei_tana_delete As String = ""

                        sentei_tana_delete = "DELETE FROM tana WHERE knpplus = ?"

                        command10.CommandText = sentei_tana_delete
                        set_parameters(command10, sentei2(sentei_knp))
                        Connection10.Open()
                        command10.ExecuteNonQuery()
                        Connection10.Close()

                        Dim connection11 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command11 As OleDbCommand = connection11.CreateCommand
                        Dim sentei_sinki_delete As String = ""
                        sentei_sinki_delete = "DELETE FROM sinki WHERE knpplus = ?"

                        command11.CommandText = sentei_sinki_delete
                        set_parameters(command11, sentei2(sentei_knp))
                        connection11.Open()
                        command11.ExecuteNonQuery()
                        connection11.Close()

                    Catch ex As Exception

                    End Try
                End If
            End If

        Next

    End Sub

    Public Sub sentei_code_warite()

        ' Moves each zaiko row whose code sentei maps to another code onto that code: a new row is
        ' inserted when the target is absent, otherwise the target's amount is overwritten, and
        ' then the old zaiko and tana rows are deleted. DataGridView4 holds a snapshot, so the
        ' deletions do not disturb the loop.
        Dim Connection21 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command21 As OleDbCommand = Connection21.CreateCommand
        Dim adapter21 As OleDbDataAdapter = New OleDbDataAdapter(command21)
        Dim table21 As DataTable = New DataTable

        command21.CommandText = "SELECT * FROM zaiko"

        adapter21.Fill(table21)
        DataGridView4.DataSource = table21
        Form30.Show()
        Form30.ProgressBar1.Value = 0
        Form30.ProgressBar1.Maximum = 6000
        Form30.Text = "選定療養対応"
        Form30.Label1.Text = ""
        ' The step is truncated to two decimals: 7,000 rows give 0.857…, so 0.85. Math.Min below
        ' keeps the value at or under 6000.
        Dim d As Double = Math.Truncate((6000 / DataGridView4.RowCount) * 100) / 100
        Dim sentei_knp As String = ""
        Dim s_sentei_knp As String = ""

        For i As Integer = 0 To DataGridView4.RowCount - 1

            sentei_knp = DataGridView4.Rows(i).Cells(0).Value
            s_sentei_knp = sentei(sentei_knp)

            If s_sentei_knp <> sentei_knp Then

                If sentei_kakunin(s_sentei_knp) = "" Then
                    Try
                        Dim connection2 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command2 As OleDbCommand = connection2.CreateCommand
                        Dim sentei_zaiko_insert As String = ""
                        sentei_zaiko_insert = "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"

                        command2.CommandText = sentei_zaiko_insert
                        ' Cells 2 to 8 of the old row are copied by position, the name comes from
                        ' the CSV through the old code, and the last four values are blank.
                        set_parameters(command2, s_sentei_knp, sentei_name(sentei_knp), _
                            DataGridView4.Rows(i).Cells(2).Value, DataGridView4.Rows(i).Cells(3).Value, _
                            DataGridView4.Rows(i).Cells(4).Value, DataGridView4.Rows(i).Cells(5).Value, _
                            DataGridView4.Rows(i).Cells(6).Value, DataGridView4.Rows(i).Cells(7).Value, _
                            DataGridView4.Rows(i).Cells(8).Value, "", "", "", "")
                        connection2.Open()
                        command2.ExecuteNonQuery()
                        connection2.Close()

                        Dim connection3 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command3 As OleDbCommand = connection3.CreateCommand
                        Dim sentei_tana_insert As String = ""
                        sentei_tana_insert = "INSERT INTO tana VALUES (?,?,?,?,?)"

                        command3.CommandText = sentei_tana_insert
                        ' tana gets the new code and name with three blanks, matching the rows
                        ' sinki_yaku inserts.
                        set_parameters(command3, s_sentei_knp, sentei_name(sentei_knp), "", "", "")
                        connection3.Open()
                        command3.ExecuteNonQuery()
                        connection3.Close()

                        Dim connection4 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command4 As OleDbCommand = connection4.CreateCommand
                        Dim sentei_zaiko_delete As String = ""

                        sentei_zaiko_delete = "DELETE FROM zaiko WHERE knpplus = ?"

                        command4.CommandText = sentei_zaiko_delete
                        ' The old code is removed only after both inserts succeed; an exception
                        ' skips the remaining statements for this row.
                        set_parameters(command4, sentei_knp)
                        connection4.Open()
                        command4.ExecuteNonQuery()
                        connection4.Close()

                        Dim connection5 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command5 As OleDbCommand = connection5.CreateCommand
                        Dim sentei_tana_delete As String = ""

                        sentei_tana_delete = "DELETE FROM tana WHERE knpplus = ?"

                        command5.CommandText = sentei_tana_delete
                        set_parameters(command5, sentei_knp)
                        connection5.Open()
                        command5.ExecuteNonQuery()
                        connection5.Close()

                    Catch ex As Exception

                    End Try
                Else
                    Try
                        Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command As OleDbCommand = connection.CreateCommand
                        Dim sentei_zaiko_insert As String = ""

                        ' The existing target keeps its own data; only its amount is replaced by
                        ' the old row's amount, not added to it.
                        sentei_zaiko_insert = "UPDATE zaiko SET amount =? WHERE knpplus = ?"

                        command.CommandText = sentei_zaiko_insert
                        set_parameters(command, DataGridView4.Rows(i).Cells(2).Value, s_sentei_knp)

                        connection.Open()
                        command.ExecuteNonQuery()
                        connection.Close()

                        Dim connection4 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command4 As OleDbCommand = connection4.CreateCommand
                        Dim sentei_zaiko_delete As String = ""

                        sentei_zaiko_delete = "DELETE FROM zaiko WHERE knpplus = ?"

                        command4.CommandText = sentei_zaiko_delete
                        set_parameters(command4, sentei_knp)
                        connection4.Open()
                        command4.ExecuteNonQuery()
                        connection4.Close()

                        Dim connection5 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
                        Dim command5 As OleDbCommand = connection5.CreateCommand
                        Dim sentei_tana_delete As String = ""

                        sentei_tana_delete = "DELETE FROM tana WHERE knpplus = ?"

                        command5.CommandText = sentei_tana_delete
                        set_parameters(command5, sentei_knp)
                        connection5.Open()
                        command5.ExecuteNonQuery()
                        connection5.Close()

                    Catch ex As Exception

                    End Try

                End If
            End If
            If Form30.ProgressBar1.Value < 6000 Then

                ' Shows the drug name of the row just handled while the bar advances.
                Form30.Label1.Text = "薬品名：" + DataGridView4.Rows(i).Cells(1).Value
                Form30.ProgressBar1.Value = Math.Min(Form30.ProgressBar1.Value + d, 6000)
                Application.DoEvents()
            End If

        Next

        Form30.ProgressBar1.Value = Form30.ProgressBar1.Maximum
        Application.DoEvents()
        Form30.Dispose()

        table21.Dispose()
        adapter21.Dispose()
        command21.Dispose()
        Connection21.Dispose()

    End Sub

    ''' <summary>
    ''' Price (column 11) for a code: when sentei_oldcode gives back the same code, from that code's
    ''' own line, otherwise from the line whose column 2 holds the column 40 code. Example: with "A"
    ''' in column 2 and "B" in column 40 on one line, sentei_yaka("A") returns the price on B's
    ''' line, and "0" if no line has B in column 2.
    ''' </summary>
    Public Function sentei_yaka(ByVal knp As String) As String
        '薬品漏れに選定後のコードが残っていない時用、既存コードを薬価に

        Dim s As String = "0"
        Dim kyu As String = sentei_oldcode(knp)

        If knp = kyu Then
            Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

            Dim line As String = sr.ReadLine()

            Dim s1 As String
            Dim s2 As String

            While Not IsNothing(line)

                Dim vals As String() = line.Split(","c)

                s1 = vals(2)
                s1 = s1.Replace("""", "")
                s2 = vals(11)
                s2 = s2.Replace("""", "")

                If knp = s1 Then
                    s = s2
                    Exit While
                End If

                line = sr.ReadLine()
            End While

            sr.Close()
        Else

            Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

            Dim line As String = sr.ReadLine()

            Dim s1 As String
            Dim s2 As String

            While Not IsNothing(line)

                Dim vals As String() = line.Split(","c)

                s1 = vals(2)
                s1 = s1.Replace("""", "")
                s2 = vals(11)
                s2 = s2.Replace("""", "")

                If kyu = s1 Then
                    s = s2
                    Exit While
                End If

                line = sr.ReadLine()
            End While

            sr.Close()

        End If


        sentei_yaka = s
    End Function

    Public Function sentei_oldcode(ByVal knp As String) As String

        ' Column 40 of the first line whose column 2 equals knp; no match, or a value of "0",
        ' gives knp back, which sentei_yaka treats as "use this code's own price".
        Dim temp As String
        temp = "0"
        Dim sr As StreamReader = New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))

        Dim line As String = sr.ReadLine()

        Dim s1 As String
        Dim s2 As String

        While Not IsNothing(line)

            Dim vals As String() = line.Split(","c)

            s1 = vals(2)
            s1 = s1.Replace("""", "")
            s2 = vals(40)
            s2 = s2.Replace("""", "")

            If knp = s1 Then
                temp = s2
                Exit While
            End If

            line = sr.ReadLine()
        End While

        sr.Close()

        '１０桁→１０桁変換関数（選定漏れがあった次への対処）
        If temp = "0" Then
            temp = knp
        End If

        sentei_oldcode = temp

    End Function

    Public Sub yaka_koushin()

        ' Recomputes every zaiko price through sentei_yaka and writes only those that differ from
        ' the stored yakcost; an exception on one row is ignored. Each row costs two full CSV
        ' scans, so the run time grows with zaiko size times file length.
        Dim Connection20 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)
        Dim command20 As OleDbCommand = Connection20.CreateCommand
        Dim adapter20 As OleDbDataAdapter = New OleDbDataAdapter(command20)
        Dim table20 As DataTable = New DataTable
        command20.CommandText = "SELECT knpplus, yakcost, yakname FROM zaiko"

        adapter20.Fill(table20)
        DataGridView4.DataSource = table20
        table20.Dispose()
        adapter20.Dispose()
        command20.Dispose()
        Connection20.Dispose()
        Form30.Show()
        Form30.ProgressBar1.Value = 0
        Form30.ProgressBar1.Maximum = 6000
        Form30.Text = "薬価更新"
        Form30.Label1.Text = ""
        ' Same truncated step and Math.Min cap as in sentei_code_warite.
        Dim d As Double = Math.Truncate((6000 / DataGridView4.RowCount) * 100) / 100
        Dim taiou As String = ""

        For i As Integer = 0 To DataGridView4.RowCount - 1


            taiou = sentei_yaka(DataGridView4.Rows(i).Cells(0).Value)

            ' The stored yakcost is compared with the text price; an unchanged price is not
            ' written again.
            If DataGridView4.Rows(i).Cells(1).Value <> taiou Then

                Try
                    Dim connection7 As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & stock_mdb)

                    Dim command7 As OleDbCommand = connection7.CreateCommand


                    command7.CommandText = "UPDATE zaiko SET yakcost=? WHERE knpplus=?"
                    set_parameters(command7, taiou, DataGridView4.Rows(i).Cells(0).Value)

                    connection7.Open()
                    command7.ExecuteNonQuery()
                    connection7.Close()
                Catch ex As Exception

                End Try
            End If
            If Form30.ProgressBar1.Value < 6000 Then

                Form30.Label1.Text = "薬品名：" + DataGridView4.Rows(i).Cells(2).Value
                Form30.ProgressBar1.Value = Math.Min(Form30.ProgressBar1.Value + d, 6000)
                Application.DoEvents()
            End If

        Next

        Form30.ProgressBar1.Value = Form30.ProgressBar1.Maximum
        Application.DoEvents()
        Form30.Dispose()

    End Sub

End Class
