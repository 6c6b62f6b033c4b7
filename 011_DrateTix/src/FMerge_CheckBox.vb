''' <summary>
''' The program's plain check box.
''' </summary>
Public Class FMerge_CheckBox
    Inherits System.Windows.Forms.CheckBox

End Class
