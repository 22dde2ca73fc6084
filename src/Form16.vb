''' <summary>
''' Registers a JAN code that Form15 could not find.
''' </summary>
Public Class Form16

End Class
