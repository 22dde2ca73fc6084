''' <summary>
''' Progress window for saving counts in Form18, Form28 and Form37; the callers fill and close it.
''' </summary>
Public Class Form24

End Class
