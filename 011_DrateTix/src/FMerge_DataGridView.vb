''' <summary>
''' The plain read-only list grid of the screens; the designers set everything on it.
''' </summary>
Public Class FMerge_DataGridView
    Inherits System.Windows.Forms.DataGridView

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class
