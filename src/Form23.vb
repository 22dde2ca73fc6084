''' <summary>
''' Progress window for the stock totals Form18 computes on load; Form18 fills and disposes it.
''' </summary>
Public Class Form23

End Class
