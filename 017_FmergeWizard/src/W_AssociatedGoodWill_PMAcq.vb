''' <summary>
''' An empty class whose name is the form name that the progress page checks.
''' </summary>
Public Class W_AssociatedGoodwill_PMAcq

End Class
