' Searches a stock table in an Access database by drug name, shows the matches in a grid with
' renamed, resized and hidden columns, colours rows by the date in column 7, and deletes the
' selected record on request. Button3 runs the search and then calls color_ck, which uses hizuke_h
' to turn the current time into era-style text for comparison. Button2 first calls yaksub20_ck to
' check a second database and deletes from zaiko only when that check finds no match. Form6
' supplies both database paths, and it is re-enabled when this form closes.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic


Public Class Form13

    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from Button1 or the window's close box, so Form6 is enabled
    ''' again in each case.
    ''' </summary>
    Private Sub Form13_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Any failing statement, such as a missing column index below, is skipped and the handler
        ' carries on with the next line.
        On Error Resume Next

        Dim serch As String = ""
        Dim serch2 As String = ""
        Dim serch3 As String = ""

        ' Turns full-width input into half-width, so a name typed either way matches half-width
        ' text in the table.
        serch = StrConv(TextBox1.Text, VbStrConv.Narrow)
        ' The input is searched in two spellings: one with the half-width katakana long mark and
        ' one with an ASCII hyphen. A name typed with either mark therefore finds both.
        serch2 = Replace(serch, "ｰ", "-")
        serch3 = Replace(serch, "-", "ｰ")

        Dim cnn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
        Dim cmd As OleDbCommand = cnn.CreateCommand()
        cmd.CommandText = "SELECT * From zaiko WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
        ' OleDb binds ? markers by position, so these two AddWithValue calls must stay in the same
        ' order as the two LIKE clauses.
        cmd.Parameters.AddWithValue("?", "%" & serch2 & "%")
        cmd.Parameters.AddWithValue("?", "%" & serch3 & "%")
        Dim da As New OleDbDataAdapter(cmd)
        Dim t As New DataTable
        ' Fill opens and closes the connection itself, which is why there is no Open call here.
        da.Fill(t)

        DataGridView1.DataSource = t

        t.Dispose()
        da.Dispose()
        cmd.Dispose()
        cnn.Dispose()

        ' These column indexes follow the column order that SELECT * returns from zaiko. Column 0
        ' holds the code that Button2 deletes by.
        DataGridView1.Columns(1).HeaderText = "薬品名"
        DataGridView1.Columns(1).Width = 250
        DataGridView1.Columns(2).HeaderText = "在庫数"
        DataGridView1.Columns(2).Width = 80
        DataGridView1.Columns(3).HeaderText = "単位"
        DataGridView1.Columns(3).Width = 60
        DataGridView1.Columns(7).HeaderText = "経過措置"
        DataGridView1.Columns(7).Width = 80
        DataGridView1.Columns(5).HeaderText = "薬価"
        DataGridView1.Columns(5).Width = 60
        DataGridView1.Columns(0).HeaderText = "基金コード"
        DataGridView1.Columns(0).Width = 85
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(6).Visible = False
        DataGridView1.Columns(8).Visible = False

        Console.WriteLine(DataGridView1.Columns(5).DisplayIndex)
        ' Only the on-screen position changes. Code that uses index 5 still reaches the same
        ' column.
        DataGridView1.Columns(5).DisplayIndex = 2

        ' Leaves the first row unselected after the search, because Button2 acts on the row of the
        ' first selected cell.
        If DataGridView1.RowCount > 0 Then
            DataGridView1.Rows(0).Selected = False
        End If

        Call color_ck()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.SelectedCells.Count > 0 Then

            ' ExecuteScalar returns Nothing when YAKSUB20 has no match, and in VB Nothing = "" is
            ' True, so the delete is allowed.
            If yaksub20_ck() = "" Then

                If MsgBox("削除してよろしいですか", MsgBoxStyle.YesNo, "薬品削除") = MsgBoxResult.Yes Then

                    Dim cnn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                    Dim cmd As OleDbCommand = cnn.CreateCommand()
                    Dim t As DataTable = DirectCast(DataGridView1.DataSource, DataTable)

                    Dim cmdtext As String = ""

                    cmdtext = "DELETE FROM zaiko WHERE knpplus = ?"

                    cmd.CommandText = cmdtext
                    cmd.Parameters.AddWithValue("?", Convert.ToString(DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value))

                    cnn.Open()
                    Try
                        cmd.ExecuteNonQuery()
                    Finally
                        cnn.Close()
                    End Try

                    t.Dispose()
                    cmd.Dispose()
                    cnn.Dispose()

                    '削除した行をデータグリッドビューから消してやる。
                    Dim yakcount As Integer = DataGridView1.RowCount
                    ' Removes the deleted record from the bound table's view so the grid updates
                    ' without running the search again. Exit For is needed because deleting shifts
                    ' the rows and yakcount becomes stale.
                    For yakrow As Integer = 0 To yakcount - 1
                        If DataGridView1(0, yakrow).Value = DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value Then
                            CType(DataGridView1.DataSource, DataTable).DefaultView.Delete(yakrow)
                            Exit For
                        End If
                    Next


                    MessageBox.Show("削除しました", "薬品削除")

                End If
            Else

                MessageBox.Show("YAKSUB20に登録されています" & Chr(13) & Chr(10) & "削除できません!!", "薬品削除")

            End If

            TextBox1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Rows whose column-7 text is earlier than today's era text turn pink, and the rest turn
    ''' yellow. An empty cell leaves the row uncoloured.
    ''' </summary>
    Sub color_ck()

        Dim yakrow As Integer
        Dim yakcount As Integer

        yakcount = DataGridView1.RowCount

        For yakrow = 0 To yakcount - 1

            If Convert.ToString(DataGridView1(7, yakrow).Value) <> "" Then

                If DataGridView1(7, yakrow).Value < hizuke_h(Now) Then
                    DataGridView1.Rows(yakrow).DefaultCellStyle.BackColor = Color.LightPink
                ElseIf DataGridView1(7, yakrow).Value >= hizuke_h(Now) Then
                    DataGridView1.Rows(yakrow).DefaultCellStyle.BackColor = Color.Yellow
                End If


            End If

        Next

    End Sub

    ''' <summary>
    ''' Turns era text into a western year. For example, "H30/04/01" gives 2008+30-20 = 2018, and
    ''' "R06/05/10" gives 2018+6 = 2024. The month and day parts are carried over unchanged.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String

        If Strings.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) & Mid(s, 4, 3) & Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) & Mid(s, 4, 3) & Mid(s, 7, 3)
        End If

    End Function

    ''' <summary>
    ''' Reads the year from characters 1–4, the month from 6–7 and the day from 9–10. VB's And binds
    ''' tighter than Or, so Reiwa applies from May 2019 or from any year 2020 on. For example,
    ''' 2024/05/10 gives "R06/05/10" and 2019/04/30 gives "H31/04/30".
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String

        Dim gengo As String
        Dim nen As String

        If Val(Strings.Left(s, 4)) >= 2019 And Val(Mid(s, 6, 2)) >= 5 Or Val(Strings.Left(s, 4)) >= 2020 Then
            nen = (Val(Strings.Left(s, 4)) - 2019 + 1).ToString("00")
            gengo = "R" & nen & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        Else
            nen = (Val(Strings.Left(s, 4)) - 2019 + 31).ToString
            gengo = "H" & nen & "/" & Mid(s, 6, 2) & "/" & Mid(s, 9, 2)
        End If

        hizuke_h = gengo

    End Function

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' Moves focus to the search button, so the search can be run from the keyboard.
        If e.KeyCode = Keys.Enter Then
            Button3.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Uses dir_mdb rather than stock_mdb. A match needs column 0's value to equal the first nine
    ''' characters of a YAKSUB20 knpplus.
    ''' </summary>
    Private Function yaksub20_ck()

        Dim cnn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.dir_mdb)
        Dim cmd As OleDbCommand = cnn.CreateCommand()

        cnn.Open()

        cmd.CommandText = "SELECT Left(YAKSUB20.knpplus,9), YAKSUB20.yakname, YAKSUB20.yakunit, YAKSUB20.yakcost FROM YAKSUB20 WHERE Left(YAKSUB20.knpplus,9) = ?"
        cmd.Parameters.AddWithValue("?", Convert.ToString(DataGridView1(0, DataGridView1.SelectedCells(0).RowIndex).Value))

        Dim data As String = ""
        Try
            data = cmd.ExecuteScalar()
        Finally
            cnn.Close()
        End Try

        yaksub20_ck = data

    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TextBox1.Text = ""
        ' Removes the grid's columns but leaves its DataSource set.
        DataGridView1.Columns.Clear()
        TextBox1.Focus()
    End Sub
End Class
