''' <summary>
''' Settings window opened from the 環境設定 button of Form6.
''' </summary>
Public Class Form2

End Class
