''' <summary>
''' Handles its base class's Load event, but the handler runs no code when loading.
''' </summary>
Public Class Trx_COAImport_Journal

    Private Sub Trx_COAImport_Journal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
