''' <summary>
''' The program's plain button.
''' </summary>
Public Class FMerge_Button
    Inherits System.Windows.Forms.Button

End Class
