''' <summary>
''' The program's date picker. Screens set Format, CustomFormat and Value as on a DateTimePicker.
''' </summary>
Public Class FMerge_DatePicker
    Inherits System.Windows.Forms.DateTimePicker

End Class
