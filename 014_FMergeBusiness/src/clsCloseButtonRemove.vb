''' <summary>
''' Helper for removing the close button of a screen's title bar; gf_ApplicationMain makes the one
''' instance the program keeps.
''' </summary>
Public Class clsCloseButtonRemove
End Class
