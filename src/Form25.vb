''' <summary>
''' Progress window for the stock CSV import of Form28 and Form37; the callers fill and dispose it.
''' </summary>
Public Class Form25

End Class
