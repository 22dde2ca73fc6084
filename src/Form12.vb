''' <summary>
''' Progress window for the stock calculation of Form11 and Form40; the callers fill and dispose it.
''' </summary>
Public Class Form12

End Class
