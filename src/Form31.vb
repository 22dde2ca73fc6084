''' <summary>
''' Chooses the CSV columns before the stock-taking CSV import of Form18.
''' </summary>
Public Class Form31

End Class
