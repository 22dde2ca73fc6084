''' <summary>
''' Progress window for the stock-taking CSV import of Form18; Form18 fills and disposes it.
''' </summary>
Public Class Form32

End Class
