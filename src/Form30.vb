''' <summary>
''' Progress window for the drug master updates run by Form6; Form6 fills and disposes it.
''' </summary>
Public Class Form30

End Class
