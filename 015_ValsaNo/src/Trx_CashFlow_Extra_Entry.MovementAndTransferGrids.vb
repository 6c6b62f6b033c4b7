' Manages editing for two grids on the cash flow extra-entry form: a movement grid
' (dgvCFMovEntity) and a transfer grid (dgvTrfInOutGroup). In the movement grid, a new row opens
' in steps. Only CDSubCat starts editable. Changing CDSubCat opens Header, changing Header opens
' TransDesc, and changing TransDesc opens Amount, the rates and the manual-rate checkboxes. The
' shared flag bCellIsChange links the handlers: CellValueChanged sets it, and CellEndEdit clears
' it after resetting the cells further down the chain. CellEndEdit then refreshes the rates,
' LocalAmount and the grid total, and CellLeave reruns it so that these refresh even when no edit
' took place.
Imports FMergeBusiness
Imports DrateTix.clsExtend
Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits bsForm

#Region "Form Declaration"

#End Region 'OK

#Region "Event Handler"
    ''' <summary>
    ''' Locks every data cell of a newly added row, leaving CDSubCat as the only place to start. The
    ''' two manual-rate checkboxes are locked but keep their normal background. When the grid has
    ''' exactly one column, nothing is locked.
    ''' </summary>
    Private Sub dgvCFMovEntity_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvCFMovEntity.RowsAdded
        With dgvCFMovEntity
            If .ColumnCount = 1 Then Exit Sub

            .Rows(e.RowIndex).Cells("Header").ReadOnly = True
            .Rows(e.RowIndex).Cells("Header").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = True
            .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.Beige
            .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
            .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

            .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
            .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige

            .Rows(e.RowIndex).Cells("ManualRate").ReadOnly = True

            .Rows(e.RowIndex).Cells("LocalAmount").ReadOnly = True
            .Rows(e.RowIndex).Cells("LocalAmount").Style.BackColor = Color.Beige

            .Rows(e.RowIndex).Cells("EquityRate").ReadOnly = True
            .Rows(e.RowIndex).Cells("EquityRate").Style.BackColor = Color.Beige

            .Rows(e.RowIndex).Cells("ManualEquityRate").ReadOnly = True
        End With
    End Sub

    ''' <summary>
    ''' Passes the edited column plus the Header and CDSubCat tags of the current row to the lookup
    ''' helper, so the choices offered can depend on the selections already made in that row. With
    ''' no selected cell the edit is cancelled. If an exception occurs, its message is shown and the
    ''' edit is not cancelled.
    ''' </summary>
    Private Sub dgvCFMovEntity_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCFMovEntity.CellBeginEdit
        Try
            With dgvCFMovEntity
                If .SelectedCells.Count > 0 Then
                    pclsTrxCashFlowExtraEntry.gf_MovementDatagridLookupColumn(dgvCFMovEntity, e.ColumnIndex, .CurrentRow.Cells("Header").Tag, .CurrentRow.Cells("CDSubCat").Tag)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs both after an edit and, through CellLeave, whenever a cell is left. For that reason
    ''' each cascade reset is guarded by bCellIsChange, so it runs once per real change rather than
    ''' on every cell exit.
    ''' </summary>
    Private Sub dgvCFMovEntity_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovEntity.CellEndEdit
        With dgvCFMovEntity
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""
                ' A new subcategory makes all later choices invalid. Header and TransDesc values
                ' and tags are cleared, Amount goes back to "0", both manual flags go back to
                ' False, and only Header is reopened.
                If e.ColumnIndex = .Columns("CDSubCat").Index Then
                    If bCellIsChange Then
                        .Rows(e.RowIndex).Cells("Header").Value = ""
                        .Rows(e.RowIndex).Cells("Header").Tag = ""
                        .Rows(e.RowIndex).Cells("Header").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Header").Style.BackColor = Color.White

                        .Rows(e.RowIndex).Cells("TransDesc").Value = ""
                        .Rows(e.RowIndex).Cells("TransDesc").Tag = ""
                        .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = True
                        .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("ManualRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualRate").ReadOnly = True

                        .Rows(e.RowIndex).Cells("EquityRate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("EquityRate").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualEquityRate").ReadOnly = True
                        ' Clearing the flag here stops the reset from running again when CellLeave
                        ' calls this method for the same cell.
                        bCellIsChange = False
                    End If
                End If

                ' A new Header clears the transaction description and opens it for entry, while
                ' Amount and both rates stay locked until a description is chosen.
                If e.ColumnIndex = .Columns("Header").Index Then
                    If bCellIsChange Then
                        .Rows(e.RowIndex).Cells("TransDesc").Value = ""
                        .Rows(e.RowIndex).Cells("TransDesc").Tag = ""
                        .Rows(e.RowIndex).Cells("TransDesc").ReadOnly = False
                        .Rows(e.RowIndex).Cells("TransDesc").Style.BackColor = Color.White

                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("ManualRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualRate").ReadOnly = True

                        .Rows(e.RowIndex).Cells("EquityRate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("EquityRate").Style.BackColor = Color.Beige

                        .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualEquityRate").ReadOnly = True
                        bCellIsChange = False
                    End If
                End If

                ' Once a description is chosen, Amount, Rate, EquityRate and both manual
                ' checkboxes become editable. Amount restarts at "0" and the manual flags restart
                ' at False. LocalAmount always stays locked because it is calculated.
                If e.ColumnIndex = .Columns("TransDesc").Index Then
                    If bCellIsChange Then
                        .Rows(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Amount").Style.BackColor = Color.White


                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.White

                        .Rows(e.RowIndex).Cells("ManualRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualRate").ReadOnly = False

                        .Rows(e.RowIndex).Cells("EquityRate").ReadOnly = False
                        .Rows(e.RowIndex).Cells("EquityRate").Style.BackColor = Color.White

                        .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                        .Rows(e.RowIndex).Cells("ManualEquityRate").ReadOnly = False
                        bCellIsChange = False
                    End If
                End If

                If e.ColumnIndex = .Columns("Amount").Index Then
                    ' Passes the typed amount through IsDBNumberNull and then reformats it for
                    ' display.
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value), False)
                End If

                ' Runs after an edit in any column. When ManualRate is False, Rate is overwritten
                ' with the form-level rate in numAddAvrRate and locked; otherwise Rate is left
                ' editable. If reading the flag throws, the catch applies the same non-manual
                ' outcome.
                Try
                    If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                End Try

                ' Reformats a rate that was typed by hand.
                If e.ColumnIndex = .Columns("Rate").Index Then
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                End If
                ' Calculated after Rate has been refreshed above, so it uses the current rate. For
                ' example, an Amount of 1,000 and a Rate of 1.5 give a LocalAmount of 1,500. The
                ' grid total in txtCFMvEntityTotal is then recomputed from the LocalAmount column.
                .Rows(e.RowIndex).Cells("LocalAmount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value), False)
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFMovEntity, "LocalAmount", txtCFMvEntityTotal)
                Try
                    ' Mirrors the Rate rule, using numAddCloRate instead. A manual equity rate is
                    ' kept only when the row has a CDSubCat tag and gf_ValidatedEquitySubCat
                    ' accepts that tag. In every other case the flag is turned back off and the
                    ' form rate is restored.
                    If .Item(.Columns("ManualEquityRate").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddCloRate.Text))
                        .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                    Else
                        If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells("CDSubCat").Tag) <> "" Then
                            If Not pclsTrxCashFlowExtraEntry.gf_ValidatedEquitySubCat(.Rows(e.RowIndex).Cells("CDSubCat").Tag) Then
                                ' When the message returns OK, the checkbox is reverted, the rate
                                ' is restored and locked, and the method exits early. This skips
                                ' the EquityRate formatting below.
                                If gclsError.gf_ErrorHandler("NoManualEquityRateForThisSubCat", MessageBoxButtons.OK, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                                    .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddCloRate.Text))
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                                    Exit Sub
                                End If
                            Else
                                .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.White
                                .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = False
                            End If
                        Else
                            ' With no subcategory chosen yet, a manual equity rate is not allowed,
                            ' so the flag is cleared and the form rate is applied.
                            .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                            .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddCloRate.Text))
                            .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                        End If
                    End If
                Catch ex As Exception
                    ' If reading the flag throws, the row is treated as not manual.
                    .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddCloRate.Text))
                    .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                End Try

                ' Reformats an equity rate that was typed by hand.
                If e.ColumnIndex = .Columns("EquityRate").Index Then
                    .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("EquityRate").Index, e.RowIndex).Value))
                End If

            End If
        End With
    End Sub

    Private Sub dgvCFMovEntity_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovEntity.CellLeave
        ' Reruns the end-edit logic when a cell is left, so rates, LocalAmount and the total
        ' refresh even if the cell was never edited.
        dgvCFMovEntity_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvCFMovEntity_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCFMovEntity.RowsRemoved
        Try
            ' Recomputes the LocalAmount total after rows are deleted, except while the form is
            ' loading. Errors are discarded.
            If Not bIsLoadForm Then
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFMovEntity, "LocalAmount", txtCFMvEntityTotal)
            End If
        Catch ex As Exception
            'Hide User
        End Try
    End Sub

    Private Sub dgvCFMovEntity_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFMovEntity.CellValueChanged
        ' Marks the form as modified on every value change. This happens before the load check, so
        ' changes made during loading count as well.
        mblnDirty = clsData.Modified.Yes
        With dgvCFMovEntity
            If Not bIsLoadForm Then
                ' A row index of -1 is a header cell and is ignored.
                If e.RowIndex > -1 Then
                    If Not bCellIsChange Then
                        If e.ColumnIndex = .Columns("CDSubCat").Index Or e.ColumnIndex = .Columns("Header").Index Or e.ColumnIndex = .Columns("TransDesc").Index Then
                            ' Only a non-empty value in CDSubCat, Header or TransDesc starts the
                            ' reset chain. Clearing one of these cells does not reset the cells
                            ' after it.
                            If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                                bCellIsChange = True
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvTrfInOutGroup_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTrfInOutGroup.CellBeginEdit
        Try
            With dgvTrfInOutGroup
                If .SelectedCells.Count > 0 Then
                    ' Passes only the column index to the transfer lookup helper; this grid has no
                    ' dependency between rows.
                    pclsTrxCashFlowExtraEntry.gf_TransferDatagridLookupColumn(dgvTrfInOutGroup, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shares bCellIsChange with the movement grid. In this code only
    ''' dgvCFMovEntity_CellValueChanged sets the flag, and this method clears it after an account
    ''' lookup.
    ''' </summary>
    Private Sub dgvTrfInOutGroup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutGroup.CellEndEdit
        With dgvTrfInOutGroup
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""
                ' Both the code column and the description column of the debit account go through
                ' gf_GetChartOfAccDesc with the edited column index. The credit block below
                ' follows the same pattern.
                If e.ColumnIndex = .Columns("DrAccCode").Index Or e.ColumnIndex = .Columns("DrAccDesc").Index Then
                    If bCellIsChange Then
                        pclsTrxCashFlowExtraEntry.gf_GetChartOfAccDesc(dgvTrfInOutGroup, e.ColumnIndex)
                        bCellIsChange = False
                    End If
                End If

                If e.ColumnIndex = .Columns("CrAccCode").Index Or e.ColumnIndex = .Columns("CrAccDesc").Index Then
                    If bCellIsChange Then
                        pclsTrxCashFlowExtraEntry.gf_GetChartOfAccDesc(dgvTrfInOutGroup, e.ColumnIndex)
                        bCellIsChange = False
                    End If
                End If

                ' Passes the typed amount through IsDBNumberNull and then reformats it for
                ' display.
                If e.ColumnIndex = .Columns("Amount").Index Then
                    .Rows(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value), False)
                End If
                ' Recomputes txtCFTrfGroupTotal from the Amount column after every end edit, not
                ' only after amount edits.
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvTrfInOutGroup, "Amount", txtCFTrfGroupTotal)
            End If
        End With
    End Sub

    Private Sub dgvTrfInOutGroup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutGroup.CellLeave
        ' Reruns the end-edit logic when a cell is left, so the account lookup and the total still
        ' refresh.
        dgvTrfInOutGroup_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvTrfInOutGroup_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTrfInOutGroup.RowsRemoved
        Try
            ' Recomputes the transfer total after rows are deleted, except while the form is
            ' loading. Errors are discarded.
            If Not bIsLoadForm Then
                pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvTrfInOutGroup, "Amount", txtCFTrfGroupTotal)
            End If
        Catch ex As Exception
            'Hide error
        End Try
    End Sub
#End Region 'OK


End Class
