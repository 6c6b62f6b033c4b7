''' <summary>
''' The program's tool strip. clsData.gf_SetMaxlength hides its help button like that of a plain
''' ToolStrip.
''' </summary>
Public Class FMerge_ToolStrip
    Inherits System.Windows.Forms.ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub
End Class
