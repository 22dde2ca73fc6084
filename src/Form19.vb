''' <summary>
''' Enters the counted stock and count date of the row double-clicked in Form18.
''' </summary>
Public Class Form19

End Class
