''' <summary>
''' JAN data update window opened from the JANデータ自動更新 button of Form6.
''' </summary>
Public Class Form41

End Class
