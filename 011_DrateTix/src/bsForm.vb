''' <summary>
''' All layout is in the designer part: summary grid, details toolbar.
''' </summary>
Public Class bsForm

End Class
