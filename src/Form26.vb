''' <summary>
''' Progress window for listing drugs in Form10, Form28 and Form37; the callers fill and dispose it.
''' </summary>
Public Class Form26

End Class
