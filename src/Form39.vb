''' <summary>
''' Chooses the dead stock period; Form40 reads start_day, end_day and CheckBox1 from it.
''' </summary>
Public Class Form39
    '抽出期間（和暦 R06/12/01 の形）
    Public start_day As String = ""
    Public end_day As String = ""

    ''' <summary>
    ''' Every close re-enables Form6.
    ''' </summary>
    Private Sub Form39_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only the dates are compared; the times of day are ignored.
        If DateTimePicker1.Value.Date > DateTimePicker2.Value.Date Then
            MsgBox("開始日が終了日より後になっています", MsgBoxStyle.OkOnly, "不良在庫期間設定")
            Exit Sub
        End If
        ' CStr of a Date follows the current culture. hizuke_h reads the year at characters 1–4,
        ' the month at 6–7 and the day at 9–10, as in yyyy/MM/dd.
        start_day = hizuke_h(CStr(DateTimePicker1.Value))
        end_day = hizuke_h(CStr(DateTimePicker2.Value))
        ' This form stays open while Form40 reads start_day and end_day.
        Form40.Show()
    End Sub

    ''' <summary>
    ''' Same conversion as Form21's: 2024/12/01 gives R06/12/01, and 2019/04/30 gives H31/04/30.
    ''' </summary>
    Private Function hizuke_h(ByVal s As String) As String
        Dim b, a As String

        '2012/01/01 という表記の日付を和暦の表記に変換する
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Microsoft.VisualBasic.Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            'レイワではじまる場合
            b = ((Val(Microsoft.VisualBasic.Left(s, 4)) - 2019) + 1).ToString("00")
            a = "R" + b + "/" + Microsoft.VisualBasic.Mid(s, 6, 2) + "/" + Microsoft.VisualBasic.Mid(s, 9, 2)
        Else
            'H31まで
            b = ((Val(Microsoft.VisualBasic.Left(s, 4)) - 2019) + 31).ToString
            a = "H" + b + "/" + Microsoft.VisualBasic.Mid(s, 6, 2) + "/" + Microsoft.VisualBasic.Mid(s, 9, 2)
        End If
        Return a
    End Function
End Class
