''' <summary>
''' Purchase price import window opened from the 納入価取込 button of Form6.
''' </summary>
Public Class Form33

End Class
