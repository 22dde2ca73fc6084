''' <summary>
''' Wholesaler registration window opened from the 問屋登録 button of Form6.
''' </summary>
Public Class Form9

End Class
