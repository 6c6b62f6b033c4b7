Option Strict Off
Option Explicit On

Imports FMergeBusiness

''' <summary>
''' The screen's start, grid-lookup and grid-numbering handlers, following W_NTFS_TemplateSetup.
''' </summary>
Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    Private Sub W_NTA_TemplateSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            blnIsLoadForm = True
            ' The Extra and RowOption tables the grid menu reads and writes start empty.
            With pclsWNTATemplateSetup
                .gf_IntializeForm(dtblExtra)
                .gf_IntializeRowOptionTable(dtblRowOption)
            End With
        Catch ex As Exception
        Finally
            blnIsLoadForm = False
        End Try
    End Sub

    Private Sub dgFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgFormula.CellBeginEdit
        If dgFormula.SelectedCells.Count > 0 Then
            ' The account columns get the chart-of-account lookup.
            pclsWNTATemplateSetup.gf_DatagridLookupColumn(dgFormula, e.ColumnIndex)
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub dgFormula_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgFormula.RowsAdded
        Try
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(sender, DrateTix.FMerge_DataGridViewEntry)
            If dg.ColumnCount = 1 Then Exit Sub

            For intI As Integer = 0 To dg.RowCount - 1
                ' "No" is the RowCode that Extra and RowOption rows are filed under.
                dg.Rows(intI).Cells("No").Value = intI + 1
                ' Only rows below the six setup rows have row options.
                Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
                btnCell = CType(dg.Item("Edit", intI), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                btnCell.Enabled = (intI > 5)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgFormula_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgFormula.RowsRemoved
        ' Renumbers every remaining row.
        Call dgFormula_RowsAdded(sender, Nothing)
    End Sub
End Class
