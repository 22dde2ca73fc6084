''' <summary>
''' JAN data update window opened from the JANデータ自動更新 button of Form6. Shows the local and the
''' newest JAN data dates; 更新 downloads the newest archive into Form6.dawnload_dir, extracts it
''' with lhasa and installs its MEDIS text file in the data folder.
''' </summary>
Public Class Form41

    Private Sub Form41_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = If(Form6.genzai_jan_day = "", "なし", Form6.genzai_jan_hyouji_day)
        Label4.Text = Form6.new_jan_hyouji_day
        ' Dates are yyyyMMdd, so text order is date order.
        If Form6.genzai_jan_day >= Form6.new_jan_day Then
            Label5.Text = "JANデータは最新です"
            Button1.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lzh As String = Form6.dawnload_dir & "h" & Form6.new_jan_day & ".lzh"
        Me.Cursor = Cursors.WaitCursor
        Try
            System.IO.Directory.CreateDirectory(Form6.jan_data_dir)
            Dim client As New System.Net.WebClient
            client.DownloadFile("http://www2.medis.or.jp/hcode/moto_data/h" & Form6.new_jan_day & ".lzh", lzh)
            client.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("JANデータをダウンロードできませんでした" & ControlChars.CrLf & ex.Message, MsgBoxStyle.Exclamation, "JANデータ更新")
            Exit Sub
        End Try

        ' lhasa is a native program: it gets the paths with the system's separator.
        Dim lhasa As Process = Process.Start("lhasa", "xfqw=""" & Form6.jan_data_dir.Replace("\", IO.Path.DirectorySeparatorChar) & """ """ & lzh.Replace("\", IO.Path.DirectorySeparatorChar) & """")
        lhasa.WaitForExit()
        Dim texts() As String = System.IO.Directory.GetFiles(Form6.jan_data_dir, "*.txt", System.IO.SearchOption.AllDirectories)
        Me.Cursor = Cursors.Default
        If lhasa.ExitCode <> 0 OrElse texts.Length = 0 Then
            MsgBox("JANデータを解凍できませんでした", MsgBoxStyle.Exclamation, "JANデータ更新")
            Exit Sub
        End If

        ' MEDIS.TXT is read by the monthly update and バーコード入力; the dated copy gives the data's
        ' date to the menu's label and to the next update.
        System.IO.File.Copy(texts(0), Form6.dir_yakhot, True)
        System.IO.File.Copy(texts(0), My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\weltera_stock\" & System.IO.Path.GetFileName(texts(0)), True)
        Form6.genzai_jan_day = Form6.new_jan_day
        Form6.Label2.Text = Form6.new_jan_hyouji_day & "版"
        MsgBox("JANデータを更新しました", MsgBoxStyle.Information, "JANデータ更新")
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form41_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub
End Class
