''' <summary>
''' Chooses the CSV columns before the stock CSV import of Form28 and Form37.
''' </summary>
Public Class Form27

End Class
