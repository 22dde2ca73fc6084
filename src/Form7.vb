' Records a stock receipt for the row selected in Form29's DataGridView3. On load it shows that
' row's name and current quantity, and it limits the receipt date to Form6.calender_start or
' later. The user types an added quantity, and Enter previews the new total. Button2 confirms,
' then writes the receipt to go_out and all_go_out, writes the total back into the grid, deletes
' the matching sinki row and closes. Form29 is re-enabled whenever this form closes.
Imports System
Imports System.Windows.Forms
Imports System.Data.OleDb

Public Class Form7
    Private Sub Form7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form29.Enabled = True
    End Sub
    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The selected cells are read by position: 0 is the key, 1 the name, 2 the current
        ' quantity and 3 a further value. Button2 reads the same positions, so the cells must stay
        ' in this order.
        Label1.Text = Form29.DataGridView3.SelectedCells.Item(1).Value
        TextBox2.Text = Form29.DataGridView3.SelectedCells.Item(2).Value
        ' For example, "H30/04/01" gives " 2018/04/01". Str puts a leading space before positive
        ' numbers, and MinDate takes the string through implicit conversion.
        DateTimePicker2.MinDate = hizuke(Form6.calender_start)
        TextBox3.Focus()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Text that is no number, such as a lone "-", is left for 確定 to report.
            If Decimal.TryParse(TextBox3.Text, Nothing) Then
                Dim desu_now As Decimal = TextBox2.Text
                Dim desu_zaiko As Decimal = TextBox3.Text
                ' The preview adds the typed amount to the current quantity, so 12 plus 5 shows
                ' 17.
                TextBox4.Text = desu_now + desu_zaiko
                Button2.Focus()
            End If
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' An empty quantity only returns focus to the box, and nothing is written.
        If Not TextBox3.Text = "" Then
            ' Any error icon from an earlier attempt is cleared before the text is checked again.
            ErrorProvider1.SetError(Me.TextBox3, "")
            Dim dc As Decimal
            If Decimal.TryParse(TextBox3.Text, dc) = False Then
                ErrorProvider1.SetError(Me.TextBox3, "数値を入力してください")
                MessageBox.Show("数値以外は入力できません。")
                TextBox3.Focus()
                Exit Sub
            End If

            Dim desu_now_2 As Decimal = TextBox2.Text
            Dim desu_zaiko_2 As Decimal = TextBox3.Text
            TextBox4.Text = desu_now_2 + desu_zaiko_2
            ' Choosing No leaves the form open with nothing written.
            If MsgBox("入庫しますか", MsgBoxStyle.YesNo, "新規薬品入庫") = MsgBoxResult.Yes Then
                ' Each of the three statements opens and disposes its own connection, so they are
                ' not one transaction. If a later statement fails, the rows written before it
                ' stay.
                Dim oleCon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim oleCmd As OleDbCommand = oleCon.CreateCommand()
                Dim SQL As String = ""
                ' OleDb binds ? placeholders by position and ignores the @p names. The parameters
                ' must therefore be added in the table's column order.
                SQL = "INSERT INTO go_out VALUES (?,?,?,?,?)"
                oleCmd.CommandText = SQL
                oleCmd.Parameters.AddWithValue("@p1", Convert.ToString(Form29.DataGridView3.SelectedCells.Item(0).Value))
                ' StrConv with vbNarrow turns full-width characters in the name into half-width
                ' ones.
                oleCmd.Parameters.AddWithValue("@p2", StrConv(Form29.DataGridView3.SelectedCells.Item(1).Value, vbNarrow))
                oleCmd.Parameters.AddWithValue("@p3", Trim(TextBox3.Text))
                ' hizuke_h reads the year from characters 1–4, the month from 6–7 and the day from
                ' 9–10. The Date's string form must follow that layout.
                oleCmd.Parameters.AddWithValue("@p4", hizuke_h(DateTimePicker2.Value))
                oleCmd.Parameters.AddWithValue("@p5", Convert.ToString(Form29.DataGridView3.SelectedCells.Item(3).Value))
                oleCon.Open()
                oleCmd.ExecuteNonQuery()
                oleCon.Close()

                oleCmd.Dispose()
                oleCon.Dispose()

                Dim oleCon2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim oleCmd2 As OleDbCommand = oleCon2.CreateCommand()
                ' The doubled quotes put five empty-string literals into the SQL, filling
                ' all_go_out's last five columns.
                oleCmd2.CommandText = "INSERT INTO all_go_out VALUES (?,?,?,?,?,"""","""","""","""","""")"
                oleCmd2.Parameters.AddWithValue("@p1", Convert.ToString(Form29.DataGridView3.SelectedCells.Item(0).Value))
                oleCmd2.Parameters.AddWithValue("@p2", StrConv(Form29.DataGridView3.SelectedCells.Item(1).Value, vbNarrow))
                oleCmd2.Parameters.AddWithValue("@p3", Trim(TextBox3.Text))
                oleCmd2.Parameters.AddWithValue("@p4", hizuke_h(DateTimePicker2.Value))
                oleCmd2.Parameters.AddWithValue("@p5", Convert.ToString(Form29.DataGridView3.SelectedCells.Item(3).Value))
                oleCon2.Open()
                oleCmd2.ExecuteNonQuery()
                oleCon2.Close()

                oleCmd2.Dispose()
                oleCon2.Dispose()

                ' The new total is written back into the grid cell, so Form29 shows it without
                ' reloading.
                Form29.DataGridView3.SelectedCells.Item(2).Value = TextBox4.Text

                Dim oleConb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Form6.stock_mdb)
                Dim oleCmdb As OleDbCommand = oleConb.CreateCommand()
                Dim SQLb As String = ""
                ' The row removed is the one whose knpplus equals cell 0, the key written first in
                ' both inserts above.
                SQLb = "DELETE FROM sinki WHERE knpplus = ?"
                oleCmdb.CommandText = SQLb
                oleCmdb.Parameters.AddWithValue("@p1", Convert.ToString(Form29.DataGridView3.SelectedCells.Item(0).Value))
                oleConb.Open()
                oleCmdb.ExecuteNonQuery()
                oleConb.Close()

                oleCmdb.Dispose()
                oleConb.Dispose()
                Me.Close()
            Else
                Exit Sub
            End If
        Else
            TextBox3.Focus()
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        ' And binds tighter than Or here. Space through ",", anything above "9", and "/" are
        ' blocked. "-", ".", digits and control keys such as Backspace get through.
        If e.KeyChar >= " "c And e.KeyChar < "-"c Or e.KeyChar > "9"c Or e.KeyChar = "/"c Then
            Beep()
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Expects text like "X99/99/99". An "H" prefix maps 30 to 2018, and any other prefix maps 01
    ''' to 2019. Characters 4–9 are copied unchanged.
    ''' </summary>
    Private Function hizuke(ByVal s As String) As String
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            hizuke = Str(2008 + Val(Mid(s, 2, 2)) - 20) + Mid(s, 4, 3) + Mid(s, 7, 3)
        Else
            hizuke = Str(2018 + Val(Mid(s, 2, 2))) + Mid(s, 4, 3) + Mid(s, 7, 3)
        End If
    End Function
    Private Function hizuke_h(ByVal s As String) As String
        Dim nen_h As String
        ' And is evaluated before Or, so the test is 2019-with-month-5-or-later, or any year from
        ' 2020. 2019/05/01 becomes "R01/05/01", and 2019/04/30 becomes "H31/04/30".
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Microsoft.VisualBasic.Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            nen_h = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
            hizuke_h = "R" & nen_h & "/" & Microsoft.VisualBasic.Mid(s, 6, 2) & "/" & Microsoft.VisualBasic.Mid(s, 9, 2)
        Else
            ' The H year is year minus 1988 and is not zero-padded, while the R year is padded to
            ' two digits.
            nen_h = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
            hizuke_h = "H" & nen_h & "/" & Microsoft.VisualBasic.Mid(s, 6, 2) & "/" & Microsoft.VisualBasic.Mid(s, 9, 2)
        End If

    End Function
    ''' <summary>
    ''' Takes eight digits in yyyyMMdd form, and "0" gives an empty string. 20190501 becomes
    ''' "R01/05/01", and 20181231 becomes "H30/12/31".
    ''' </summary>
    Private Function hizuke_h_h(ByVal s As String) As String
        If s = "0" Then
            hizuke_h_h = ""
        Else
            Dim nen_h As String
            If Val(s) >= 20190501 Then
                nen_h = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 1).ToString("00")
                hizuke_h_h = "R" & nen_h & "/" & Microsoft.VisualBasic.Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            Else
                nen_h = (Val(Microsoft.VisualBasic.Left(s, 4)) - 2019 + 31).ToString
                hizuke_h_h = "H" & nen_h & "/" & Microsoft.VisualBasic.Mid(s, 5, 2) & "/" & Microsoft.VisualBasic.Right(s, 2)
            End If

        End If
    End Function
End Class
