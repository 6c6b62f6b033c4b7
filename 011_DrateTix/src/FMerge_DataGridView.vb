''' <summary>
''' The plain read-only list grid of the screens; the designers set everything on it.
''' </summary>
Public Class FMerge_DataGridView
    Inherits System.Windows.Forms.DataGridView

    Public Sub New()
        DoubleBuffered = True
    End Sub

    ''' <summary>The designers create the grid with the form's component container.</summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub
End Class
