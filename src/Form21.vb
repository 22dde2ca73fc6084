''' <summary>
''' CSV import window opened from the CSV取込 button of Form6; Form22 fills its selected row.
''' </summary>
Public Class Form21
    ''' <summary>
    ''' Path of the drug master CSV. Each call to master reads it from the start; fields 2 (code), 4
    ''' (name), 9 (unit), 11 (price), 27 (form code) and 33 (経過措置) are the ones used.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\医薬品マスター.csv"

    Private Sub Form21_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Form22 writes these eight columns by position through SelectedCells.
        Dim w() As Integer = {85, 230, 60, 60, 60, 80, 60, 80}
        For Each h As String In {"基金コード", "薬品名", "数量", "単位", "薬価", "経過措置", "剤型", "入庫日"}
            DataGridView1.Columns.Add(h, h)
            ' ColumnCount - 1 is the index of the column just added, so the n-th heading gets
            ' w(n): 薬品名 gets 230.
            DataGridView1.Columns(h).Width = w(DataGridView1.ColumnCount - 1)
            DataGridView1.Columns(h).ReadOnly = True
        Next
        ' Only 数量 can be edited in the grid.
        DataGridView1.Columns(2).ReadOnly = False
    End Sub

    '参照
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    '読込: each line becomes a row, filled from the master when its code is there.
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DataGridView1.Rows.Clear()
        ' The chosen file is read as Shift-JIS.
        Dim objFile As New System.IO.StreamReader(TextBox1.Text, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim meisai As String = objFile.ReadLine()
        Do Until IsNothing(meisai)
            Dim ss() As String = meisai.Replace("""", "").Split(",")
            ' The next line is read before the check below, so Continue Do still moves on.
            meisai = objFile.ReadLine()
            ' A line without the columns asked for is left out.
            If Math.Max(Val(TextBox2.Text), Math.Max(Val(TextBox3.Text), Val(TextBox4.Text))) >= ss.Length Then Continue Do
            ' TextBox2, 3 and 4 hold 0-based field numbers for code, name and quantity, and fill
            ' columns 0 to 2. For example, with 0, 1, 3 the line A,B,C,5 gives code A, name B and
            ' quantity 5. Text that is not a number counts as field 0.
            Dim i As Integer = DataGridView1.Rows.Add(ss(Val(TextBox2.Text)), ss(Val(TextBox3.Text)), ss(Val(TextBox4.Text)))
            ' The incoming date is the picker's date in era text, the same for every line.
            DataGridView1.Item(7, i).Value = hizuke_h(DateTimePicker1.Value)
            ' Each line searches the master file again from its first line.
            Dim m() As String = master(ss(Val(TextBox2.Text)))
            If m Is Nothing Then
                ' An empty 単位 marks a line not yet matched (Form22 matches it).
                DataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.LightGray
            Else
                ' The same fields and colours as Form22's fill.
                DataGridView1.Item(1, i).Value = StrConv(m(4), VbStrConv.Narrow)
                DataGridView1.Item(3, i).Value = m(9)
                DataGridView1.Item(4, i).Value = m(11)
                Dim limit As String = hizuke_h_h(m(33))
                DataGridView1.Item(5, i).Value = limit
                If limit <> "" Then
                    ' Era texts are compared as text, zero-padded, so an earlier date sorts first.
                    ' With 経過措置 R06/03/31 and today R07/01/10, R06 < R07 gives pink (passed); a
                    ' later date gives yellow.
                    DataGridView1.Rows(i).DefaultCellStyle.BackColor = If(limit < hizuke_h(Now), Color.LightPink, Color.Yellow)
                End If
                ' Field 27 gives the form: 1 内服, 3/6/8 外用, 4 注射. 9 or empty marks the drug 削除 in
                ' pink, and anything else is 他.
                Select Case m(27)
                    Case "1" : DataGridView1.Item(6, i).Value = "内服"
                    Case "3", "6", "8" : DataGridView1.Item(6, i).Value = "外用"
                    Case "4" : DataGridView1.Item(6, i).Value = "注射"
                    Case "9", ""
                        DataGridView1.Item(6, i).Value = "削除"
                        DataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.LightPink
                    Case Else : DataGridView1.Item(6, i).Value = "他"
                End Select
            End If
        Loop
        objFile.Close()
    End Sub

    ''' <summary>The master line whose field 2 is the code, split and unquoted; Nothing when none.</summary>
    Private Function master(ByVal knpplus As String) As String()
        ' The file is scanned line by line and the first line whose field 2 matches wins.
        Dim objFile As New System.IO.StreamReader(dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Dim meisai As String = objFile.ReadLine()
        master = Nothing
        Do Until IsNothing(meisai)
            Dim ss() As String = meisai.Replace("""", "").Split(",")
            If ss(2) = knpplus Then
                master = ss
                Exit Do
            End If
            meisai = objFile.ReadLine()
        Loop
        objFile.Close()
    End Function

    '薬品検索: Form22 fills the selected row and enables this form again.
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            ' This form stays disabled until Form22 enables it again.
            Me.Enabled = False
            Form22.Show()
        End If
    End Sub

    '削除
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If DataGridView1.CurrentRow IsNot Nothing Then
            DataGridView1.Rows.RemoveAt(DataGridView1.CurrentRow.Index)
        End If
    End Sub

    '登録: books every row as Form15's 保存 does.
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Every row is checked before any write, so a row without a 単位 or with a quantity that is
        ' not a number stops the whole 登録 with nothing written.
        Dim d As Decimal
        For Each r As DataGridViewRow In DataGridView1.Rows
            If Convert.ToString(r.Cells(3).Value) = "" Then
                MsgBox("薬品が特定されていない行があります", , "CSV取込")
                Exit Sub
            ElseIf Decimal.TryParse(Convert.ToString(r.Cells(2).Value), d) = False Then
                MsgBox("数量が数値ではない行があります", , "CSV取込")
                Exit Sub
            End If
        Next
        ' An empty grid or any answer but はい ends here.
        If DataGridView1.RowCount = 0 OrElse MsgBox("在庫更新しますか？", vbYesNo, "CSV取込") <> vbYes Then Exit Sub
        For Each r As DataGridViewRow In DataGridView1.Rows
            Dim knp As String = Convert.ToString(r.Cells(0).Value)
            Dim nyu As String = Convert.ToString(r.Cells(7).Value)
            Dim limit As String = Convert.ToString(r.Cells(5).Value)
            ' Each row gets its own connection, closed after its inserts.
            Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
            Dim cm As OleDb.OleDbCommand = cn.CreateCommand()
            cm.CommandText = "SELECT yakname FROM zaiko WHERE knpplus=?"
            cm.Parameters.AddWithValue("@knpplus", knp)
            cn.Open()
            ' ExecuteScalar gives Nothing when no zaiko row has the code, and CStr makes that "",
            ' so the drug counts as not stocked.
            Dim stocked As Boolean = CStr(cm.ExecuteScalar()) <> ""
            If Not stocked Then
                ' A drug not yet stocked: zaiko (price 0 once its 経過措置 has passed) and tana first.
                run(cm, "INSERT INTO zaiko VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)", knp, r.Cells(1).Value, "0", r.Cells(3).Value, If(Form6.calender_start, ""), If(limit <> "" And limit < hizuke_h(Now), "0", r.Cells(4).Value), "", limit, master(knp)(27), "", "", "", "")
                run(cm, "INSERT INTO tana VALUES (?,?,?,?,?)", knp, r.Cells(1).Value, "", "", "")
                ' For a new drug, an incoming date earlier than calender_start (compared as text)
                ' becomes calender_start. For example, R06/03/15 becomes R06/04/01.
                If Form6.calender_start > nyu Then nyu = Form6.calender_start
            End If
            ' Val then Str normalises the quantity, and Trim drops Str's leading space: "12.50"
            ' becomes "12.5".
            Dim amount As String = Trim(Str(Val(r.Cells(2).Value)))
            run(cm, "INSERT INTO go_out VALUES (?,?,?,?,?)", knp, r.Cells(1).Value, amount, nyu, r.Cells(3).Value)
            run(cm, "INSERT INTO all_go_out VALUES (?,?,?,?,?,?,?,?,?,?)", knp, r.Cells(1).Value, amount, nyu, r.Cells(3).Value, "", "", "", "", "")
            cn.Close()
            ' sinki_dell runs only for drugs that were already in zaiko, after the connection is
            ' closed.
            If stocked Then Form6.sinki_dell(knp)
        Next
        MsgBox("在庫入庫しました", , "CSV取込")
        ' Clearing the grid lets the close below pass without the unsaved-data question.
        DataGridView1.Rows.Clear()
    End Sub

    Private Sub run(ByVal cm As OleDb.OleDbCommand, ByVal sql As String, ByVal ParamArray values() As Object)
        ' Parameters from the previous statement are cleared. OleDb binds the values by position
        ' to the ? marks, so their names do not matter.
        cm.Parameters.Clear()
        cm.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            ' Every value is bound as text; Nothing becomes "".
            cm.Parameters.AddWithValue("@p" & (i + 1), Convert.ToString(values(i)))
        Next
        cm.ExecuteNonQuery()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Form21_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If DataGridView1.RowCount > 0 Then
            ' Any answer but はい cancels the close and keeps the rows.
            If MsgBox("データ保存されていません" & vbCrLf & "画面を閉じますか？", vbYesNo, "CSV取込") <> vbYes Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Every close that is not cancelled runs sinki_yak_ck before enabling Form6.
        Form6.sinki_yak_ck()
        Form6.Enabled = True
    End Sub

    ''' <summary>yyyy/MM/dd text (or a Date in the ja-JP culture) to era text: 2024/12/01 gives R06/12/01.</summary>
    Private Function hizuke_h(ByVal s As String) As String
        ' And binds tighter than Or: (year >= 2019 And month >= 5) Or year >= 2020. So 2019/05/01
        ' gives R01/05/01.
        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            Return "R" & (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00") & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If
        ' 2019/04/30 gives H31/04/30 (2019 - 2019 + 31). The Heisei year is not zero-padded.
        Return "H" & (Val(Strings.Left(s, 4)) - 2019 + 31).ToString & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
    End Function

    ''' <summary>The master's yyyymmdd 経過措置 to era text; "0" gives "".</summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        If s = "0" Then Return ""
        ' "20250331" becomes "2025/03/31", then R07/03/31. Right takes the last two digits as the
        ' day.
        Return hizuke_h(Strings.Left(s, 4) & "/" & Mid(s, 5, 2) & "/" & Strings.Right(s, 2))
    End Function
End Class
