''' <summary>
''' Asks during the monthly update of Form8 whether to go on with the drug price update.
''' </summary>
Public Class Form38

End Class
