''' <summary>
''' Version information window opened from the ヘルプ menu of Form6.
''' </summary>
Public Class Form42

End Class
