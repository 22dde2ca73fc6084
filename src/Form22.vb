''' <summary>
''' Searches a drug master CSV by name and copies the chosen drug's code, name, unit, price,
''' transitional-measure limit and dosage category into the selected row of Form21's grid. Button1
''' reads the whole file, fills DataGridView3 with the matches and colours the rows through
''' color_ck. The double-click or Button2 then writes into Form21.DataGridView1 by selected-cell
''' index and gets the category from zaikei, which rereads the same file. Dates are shown and
''' compared as era strings such as R06/03/31, built by hizuke_h and hizuke_h_h. Closing the form by
''' any route re-enables Form21 and focuses its text box.
''' </summary>
Public Class Form22
    ''' <summary>
    ''' Button1_Click and zaikei both open this file as Shift-JIS and read it line by line from the
    ''' top on every call.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"

    ''' <summary>
    ''' Rebuilds the result grid from scratch on every search. An empty box only returns focus to
    ''' it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> "" Then
            Me.Cursor = Cursors.WaitCursor
            DataGridView3.Columns.Clear()
            ' Narrowing turns full-width input into half-width so it can match the names in field
            ' 6. The two variants swap ｰ and -, so either way of typing the long mark finds the
            ' same drug.
            Dim yakname As String = StrConv(TextBox1.Text, VbStrConv.Narrow)
            Dim txb1 As String = ""
            Dim txb2 As String = ""
            txb1 = Replace(yakname, "ｰ", "-")
            txb2 = Replace(yakname, "-", "ｰ")

            'ヘッダーの作成
            DataGridView3.Columns.Add(1, "knpplus")
            ' The column order fixed here (code, name, unit, price, limit) is what the transfer
            ' handlers and color_ck rely on when they read cells 0 to 4.
            DataGridView3.Columns(0).HeaderText = "基金コード"
            DataGridView3.Columns(0).Width = 85
            DataGridView3.Columns.Add(1, "yakname")
            DataGridView3.Columns(1).HeaderText = "薬品名"
            DataGridView3.Columns(1).Width = 250
            DataGridView3.Columns.Add(1, "yakunit")
            DataGridView3.Columns(2).HeaderText = "単位"
            DataGridView3.Columns(2).Width = 60
            DataGridView3.Columns.Add(1, "yakcost")
            DataGridView3.Columns(3).HeaderText = "薬価"
            DataGridView3.Columns(3).Width = 60
            DataGridView3.Columns.Add(1, "limit")
            DataGridView3.Columns(4).HeaderText = "経過措置"
            DataGridView3.Columns(4).Width = 80
            ' kensu3 counts the matches and is also the index of the row just added, because rows
            ' are only ever appended.
            Dim kensu3 As Integer = 0
            Dim meisai As String
            Dim objFile As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Do
                meisai = objFile.ReadLine()
                If IsNothing(meisai) Then Exit Do
                ' Each line needs at least 34 fields. Index 2 holds the code, 4 the display name,
                ' 6 the searched name, 9 the unit, 11 the price and 33 the limit, and each has its
                ' quotes stripped.
                Dim ss() As String = meisai.Split(",")
                Dim knpplus As String = ss(2)
                knpplus = knpplus.Replace("""", "")
                Dim yakname3 As String = ss(4)
                yakname3 = yakname3.Replace("""", "")
                Dim unit As String = ss(9)
                unit = unit.Replace("""", "")
                Dim yakcost As String = ss(11)
                yakcost = yakcost.Replace("""", "")
                Dim limit As String = ss(33)
                limit = limit.Replace("""", "")
                Dim y_name As String = ss(6)
                y_name = y_name.Replace("""", "")
                ' The * on both sides makes this a contains test. Like also treats ?, # or [ in
                ' the search text as pattern characters.
                If (y_name Like "*" & txb1 & "*") Or (y_name Like "*" & txb2 & "*") Then
                    DataGridView3.Rows.Add()
                    DataGridView3.Item(0, kensu3).Value = knpplus
                    DataGridView3.Item(1, kensu3).Value = yakname3
                    DataGridView3.Item(2, kensu3).Value = unit
                    DataGridView3.Item(3, kensu3).Value = yakcost
                    ' A limit of 0 means none and leaves the cell empty. Any other yyyymmdd value
                    ' becomes an era date, so 20240331 gives R06/03/31.
                    If limit = "0" Then
                        limit = ""
                        DataGridView3.Item(4, kensu3).Value = limit
                    Else
                        DataGridView3.Item(4, kensu3).Value = hizuke_h_h(limit)
                    End If
                    kensu3 = kensu3 + 1
                End If

            Loop
            objFile.Close()
            ' Colouring runs once all rows exist. The first row's selection is then cleared so
            ' that no row looks chosen until the user picks one.
            color_ck()
            If DataGridView3.RowCount > 0 Then
                DataGridView3.Rows(0).Selected = False
            End If
            Me.Cursor = Cursors.Default
        Else
            TextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Turns an era date such as R06/03/31 back into a western one. H adds 1988 to the two-digit
    ''' year and any other letter adds 2018, so R06 gives 2024. Mid copies /MM and /DD unchanged,
    ''' and Str leaves a leading space, giving " 2024/03/31".
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        Dim lyear As String
        If Strings.Left(s, 1) = "H" Then
            lyear = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            lyear = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If
        Return lyear
    End Function
    ''' <summary>
    ''' Reads the year, month and day from text laid out as yyyy/MM/dd. It gives R with a
    ''' zero-padded year counting 2019 as 01, otherwise H with the year minus 1988. And binds before
    ''' Or, so 2019/04/30 gives H31/04/30 and 2019/05/01 gives R01/05/01. Callers pass Date values,
    ''' which turn into text in the current culture's format.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim lyear As String
        Dim hyear As String
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            hyear = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            lyear = "R" & hyear & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            hyear = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            lyear = "H" & hyear & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
        Return lyear
    End Function

    ''' <summary>
    ''' Applies the same era rule to the master file's yyyymmdd values. 20190501 and later become R,
    ''' so 20240331 gives R06/03/31, while 20190430 gives H31/04/30. The month comes from characters
    ''' 5-6 and the day from the last two, so the input must be exactly eight digits.
    ''' </summary>
    Private Function hizuke_h_h(s As String) As String
        If s = "0" Then
            Return ""
        End If
        Dim lyear As String
        Dim hyear As String
        If Val(s) >= 20190501 Then
            hyear = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            lyear = "R" & hyear & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        Else
            hyear = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            lyear = "H" & hyear & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2)
        End If
        Return lyear
    End Function

    Private Sub DataGridView3_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView3.DoubleClick
        ' Writes into Form21's current selection by index, so that row must expose at least eight
        ' selected cells. Cell 2 is left as it was. With no row chosen nothing is copied, as with 決定.
        If DataGridView3.SelectedCells.Count = 0 Then Exit Sub
        Form21.DataGridView1.SelectedCells(0).Value = DataGridView3.SelectedCells(0).Value
        Form21.DataGridView1.SelectedCells(1).Value = StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow)
        Form21.DataGridView1.SelectedCells(3).Value = DataGridView3.SelectedCells(2).Value
        Form21.DataGridView1.SelectedCells(4).Value = DataGridView3.SelectedCells(3).Value
        ' Cell 7 records the date chosen in Form21's picker, in the same era form as the limit.
        Form21.DataGridView1.SelectedCells(7).Value = hizuke_h(Form21.DateTimePicker1.Value)

        ' Row colour is set in order: white if a unit was copied, then by the limit, then pink
        ' again for category 9. A later rule therefore overrides an earlier one.
        If Form21.DataGridView1.SelectedCells(3).Value <> "" Then
            Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.White
        End If

        If DataGridView3.SelectedCells(4).Value = "" Then
            Form21.DataGridView1.SelectedCells(5).Value = ""
            Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.White
        Else
            Form21.DataGridView1.SelectedCells(5).Value = DataGridView3.SelectedCells(4).Value
            ' The limit and today are both era strings compared as text, and R sorts after H. A
            ' limit already past gives pink; today or later gives yellow.
            If DataGridView3.SelectedCells(4).Value < hizuke_h(Now) Then
                Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.LightPink
            ElseIf DataGridView3.SelectedCells(4).Value >= hizuke_h(Now) Then
                Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.Yellow
            End If
        End If
        ' Each zaikei call rescans the CSV from the start for this code. 1 becomes 内服, 3, 6 or 8
        ' become 外用, 4 becomes 注射, 9 becomes 削除 with pink, and anything else becomes 他.
        If zaikei(DataGridView3.SelectedCells(0).Value) = "1" Then
            Form21.DataGridView1.SelectedCells(6).Value = "内服"
        ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "3" Or zaikei(DataGridView3.SelectedCells(0).Value) = "6" Or zaikei(DataGridView3.SelectedCells(0).Value) = "8" Then
            Form21.DataGridView1.SelectedCells(6).Value = "外用"
        ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "4" Then
            Form21.DataGridView1.SelectedCells(6).Value = "注射"
        ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "9" Then
            Form21.DataGridView1.SelectedCells(6).Value = "削除"
            Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.LightPink
        Else
            Form21.DataGridView1.SelectedCells(6).Value = "他"
        End If
        ' Closes once the double-click has been handled: the grid still uses itself after the event.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from a transfer, Button4 or the window's close box, so Form21
    ''' becomes usable again each time.
    ''' </summary>
    Private Sub Form22_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form21.Enabled = True
        Form21.TextBox1.Focus()

    End Sub
    ''' <summary>
    ''' Enter only moves focus to the search button. The search runs when that button is then
    ''' pressed.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        'Enterキーが押されたか調べる
        If e.KeyCode = Keys.Enter Then
            Button1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same copy and colour rules as the double-click, started from a button. With nothing
    ''' selected it does nothing and the form stays open; otherwise the form closes directly.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If DataGridView3.SelectedCells.Count > 0 Then
            Form21.DataGridView1.SelectedCells(0).Value = DataGridView3.SelectedCells(0).Value
            Form21.DataGridView1.SelectedCells(1).Value = StrConv(DataGridView3.SelectedCells(1).Value, VbStrConv.Narrow)
            Form21.DataGridView1.SelectedCells(3).Value = DataGridView3.SelectedCells(2).Value
            Form21.DataGridView1.SelectedCells(4).Value = DataGridView3.SelectedCells(3).Value
            Form21.DataGridView1.SelectedCells(7).Value = hizuke_h(Form21.DateTimePicker1.Value)
            If Form21.DataGridView1.SelectedCells(3).Value <> "" Then
                Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.White
            End If
            If DataGridView3.SelectedCells(4).Value = "" Then
                Form21.DataGridView1.SelectedCells(5).Value = ""
                Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.White
            Else
                Form21.DataGridView1.SelectedCells(5).Value = DataGridView3.SelectedCells(4).Value
                If DataGridView3.SelectedCells(4).Value < hizuke_h(Now) Then
                    Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3.SelectedCells(4).Value >= hizuke_h(Now) Then
                    Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
            If zaikei(DataGridView3.SelectedCells(0).Value) = "1" Then
                Form21.DataGridView1.SelectedCells(6).Value = "内服"
            ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "3" Or zaikei(DataGridView3.SelectedCells(0).Value) = "6" Or zaikei(DataGridView3.SelectedCells(0).Value) = "8" Then
                Form21.DataGridView1.SelectedCells(6).Value = "外用"
            ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "4" Then
                Form21.DataGridView1.SelectedCells(6).Value = "注射"
            ElseIf zaikei(DataGridView3.SelectedCells(0).Value) = "9" Then
                Form21.DataGridView1.SelectedCells(6).Value = "削除"
                Form21.DataGridView1.Rows(Form21.DataGridView1.CurrentRow.Index).DefaultCellStyle.BackColor = Color.LightPink
            Else
                Form21.DataGridView1.SelectedCells(6).Value = "他"
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removing all columns also empties the rows, which leaves the grid blank for a new search.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox1.Text = ""
        DataGridView3.Columns.Clear()
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Rows with an empty limit keep the default colour. Other rows turn pink if the limit is
    ''' before today and yellow otherwise, with today recomputed for each row.
    ''' </summary>
    Private Sub color_ck()
        For kk As Integer = 0 To DataGridView3.RowCount - 1
            If DataGridView3.Item(4, kk).Value <> "" Then
                If DataGridView3.Item(4, kk).Value < hizuke_h(Now) Then
                    DataGridView3.Rows(kk).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView3.Item(4, kk).Value >= hizuke_h(Now) Then
                    DataGridView3.Rows(kk).DefaultCellStyle.BackColor = Color.Yellow
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns field 27 of the first line whose field 2 equals the code, and stops reading there. A
    ''' code that is missing and an empty field 27 both end up as 9, which the callers show as 削除.
    ''' </summary>
    Private Function zaikei(ByVal k_number As String) As String
        zaikei = ""
        Dim meisai As String
        Dim objFile As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS")) 'Shift-JIS対応
        Do
            meisai = objFile.ReadLine()
            If IsNothing(meisai) Then Exit Do
            Dim ss() As String = meisai.Split(",")
            Dim knp As String = ss(2)
            knp = knp.Replace("""", "")
            Dim zaikei2 As String = ss(27)
            zaikei2 = zaikei2.Replace("""", "")

            If k_number = knp Then
                zaikei = zaikei2
                Exit Do
            End If
        Loop
        objFile.Close()
        If zaikei = "" Then
            zaikei = "9"        '基金コードが無い場合は削除とする　1月26日
        End If
        Return zaikei
    End Function

    ''' <summary>
    ''' Closing here copies nothing, but FormClosing still re-enables Form21.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Close()
    End Sub


End Class
