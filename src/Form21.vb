''' <summary>
''' CSV import window opened from the CSV取込 button of Form6; Form22 fills its selected row.
''' </summary>
Public Class Form21

End Class
