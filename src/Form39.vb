''' <summary>
''' Chooses the dead stock period; Form40 reads start_day, end_day and CheckBox1 from it.
''' </summary>
Public Class Form39
    Public start_day As String = ""
    Public end_day As String = ""
End Class
