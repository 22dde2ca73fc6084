''' <summary>
''' Lets the user pick a date no earlier than Form6.before_calender_start, turns it into era-style
''' text stored in zaiko_day, and then opens Form11. Form6 is enabled again when this form closes.
''' </summary>
Public Class Form5
    '在庫一覧を作る日
    Public zaiko_day As String = ""
    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form6.Enabled = True
    End Sub

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DateTimePicker1.MinDate = Form6.before_calender_start
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()

    End Sub
    Private Function hizuke(ByVal s As String) As String
        Dim a As String

        '処理入力された日付を 2012/01/01 という表記に変換する
        If Microsoft.VisualBasic.Left(s, 1) = "H" Then
            '平成ではじまる場合
            a = Str(2008 + Val(Microsoft.VisualBasic.Mid(s, 2, 2)) - 20) + _
            Microsoft.VisualBasic.Mid(s, 4, 3) + Microsoft.VisualBasic.Mid(s, 7, 3)
        Else
            ' Any prefix other than "H" is counted from 2018, so "R02/05/01" gives " 2020/05/01".
            a = Str(2018 + Val(Microsoft.VisualBasic.Mid(s, 2, 2))) + _
            Microsoft.VisualBasic.Mid(s, 4, 3) + Microsoft.VisualBasic.Mid(s, 7, 3)
        End If
        Return a
    End Function
    Private Function hizuke_h(ByVal s As String) As String
        Dim b, a As String

        '2012/01/01 という表記の日付を和暦の表記に変換する
        If Val(Microsoft.VisualBasic.Left(s, 4)) >= 2019 And Val(Microsoft.VisualBasic.Mid(s, 6, 2)) >= 5 Or Val(Microsoft.VisualBasic.Left(s, 4)) >= 2020 Then
            'レイワではじまる場合
            b = ((Val(Microsoft.VisualBasic.Left(s, 4)) - 2019) + 1).ToString("00")
            a = "R" + b + "/" + _
            Microsoft.VisualBasic.Mid(s, 6, 2) + "/" + Microsoft.VisualBasic.Mid(s, 9, 2)
        Else
            'H31まで
            b = ((Val(Microsoft.VisualBasic.Left(s, 4)) - 2019) + 31).ToString
            a = "H" + b + "/" + _
            Microsoft.VisualBasic.Mid(s, 6, 2) + "/" + Microsoft.VisualBasic.Mid(s, 9, 2)
        End If
        Return a
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CStr uses the current culture's date format. hizuke_h reads fixed positions, so it needs
        ' the yyyy/MM/dd layout.
        zaiko_day = hizuke_h(CStr(DateTimePicker1.Value))
        Form11.Show()
    End Sub
End Class
