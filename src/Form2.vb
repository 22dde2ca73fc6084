''' <summary>
''' Settings window opened from the 環境設定 button of Form6. It shows the stock.ini settings as
''' Form6 applies them, writes the changed ones back and puts them into Form6's fields, so they
''' hold at once and after a restart.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Form6.backup_yomikomi_folder
        CheckBox1.Checked = (Form6.backup_ck = "on")
        TextBox2.Text = Form6.backup_count
        CheckBox2.Checked = (Form6.start_data = "on")
        TextBox3.Text = Form6.IniFileRead("RPP_stock", "csv_folder", "", Form6.documentPath)
    End Sub

    ' 参照: the folder for the box beside the button.
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click
        Dim box As TextBox = If(sender Is Button3, TextBox1, TextBox3)
        FolderBrowserDialog1.SelectedPath = box.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            box.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim n As Integer
        If Not Integer.TryParse(TextBox2.Text, n) OrElse n < 1 Then
            MsgBox("保存数は1以上の整数を入力してください", , "環境設定")
            TextBox2.Select()
            Exit Sub
        End If
        Form6.backup_yomikomi_folder = TextBox1.Text
        Form6.backup_folder = TextBox1.Text & "\BACKUP"
        Form6.backup_ck = If(CheckBox1.Checked, "on", "off")
        Form6.backup_count = CStr(n)
        Form6.start_data = If(CheckBox2.Checked, "on", "off")
        Form6.IniFileWrite("WELTERA_stock", "backup_folder", Form6.backup_yomikomi_folder, Form6.documentPath)
        Form6.IniFileWrite("WELTERA_stock", "backup_ck", Form6.backup_ck, Form6.documentPath)
        Form6.IniFileWrite("WELTERA_stock", "backup_count", Form6.backup_count, Form6.documentPath)
        Form6.IniFileWrite("WELTERA_stock", "start_taking", Form6.start_data, Form6.documentPath)
        Form6.IniFileWrite("RPP_stock", "csv_folder", TextBox3.Text, Form6.documentPath)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub
End Class
