Option Strict Off
Option Explicit On

Imports FMergeBusiness

''' <summary>
''' The screen's start, grid-lookup, grid-numbering, cell-edit and Delete/Process handlers,
''' following W_NTFS_TemplateSetup.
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

    Private Sub dgFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellEndEdit
        With dgFormula
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > 5 Then
                    Dim sRowCode As String = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("No").Value)
                    Dim sType As String = clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag)
                    ' A cell holds one source kind at a time (its Tag): the cell's Extra rows of any
                    ' other kind go. An untagged cell leaves its Extra rows in place.
                    If e.ColumnIndex > 5 And sType <> "" Then
                        For Each drExtra As DataRow In dtblExtra.Select("ColumnCode = '" & .Columns(e.ColumnIndex).HeaderText & "' AND RowCode = '" & sRowCode & "' AND ExtraType <> '" & sType & "'")
                            drExtra.Delete()
                        Next
                    End If
                    ' A row option is created once per row and starts visible, as the row option
                    ' editor stores it.
                    If dtblRowOption.Select("RowCode = '" & sRowCode & "'").Length = 0 Then
                        dtblRowOption.Rows.Add(sRowCode, 1)
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellLeave
        dgFormula_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Switching between Delete and Process clears the report ticks; only the button becoming
    ''' checked does it, so a report chosen in one mode is not carried into the other.
    ''' </summary>
    Private Sub rbtnSelection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnDelete.CheckedChanged, rbtnProcess.CheckedChanged
        If CType(sender, RadioButton).Checked = True Then
            For i As Integer = 0 To dgListReport.Rows.Count - 1
                dgListReport.Rows(i).Cells("Select").Value = False
            Next i
        End If
    End Sub
End Class
