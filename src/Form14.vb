''' <summary>
''' Progress window for registering stock in Form10, Form28 and Form37; the callers fill and close it.
''' </summary>
Public Class Form14

End Class
