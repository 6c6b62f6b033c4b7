' Handles cell events for the transfer and manual-forex grids on the cash-flow extra entry form.
' Each CellValueChanged handler marks the form modified. When a lookup column gets a non-empty
' value outside form loading, it also sets the shared bCellIsChange flag. CellBeginEdit asks
' pclsTrxCashFlowExtraEntry to prepare a lookup for the column, or cancels the edit when nothing
' is selected. CellEndEdit uses the flag to fetch descriptions, reformats numbers, applies rate
' rules and recomputes the totals shown in text boxes. CellLeave reruns CellEndEdit, and
' RowsRemoved recomputes totals, so totals follow every cell exit and every row deletion.
Imports System.Data.SqlClient
Imports RalviRel.clsData
Imports FMergeBusiness.clsData
Imports DrateTix
Imports RalviRel.clsCommon
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend


Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits bsForm

#Region "Variable Declaration"

#Region "frmEntryForm Variables"

#End Region

#End Region

#Region "Controls"

#End Region

#Region "Transfer Entity Entry"

    ''' <summary>
    ''' Only the value-changed event is handled for dgvTrfInOutGroup here, and it only arms
    ''' bCellIsChange. That flag is the single form-level flag read by every CellEndEdit handler in
    ''' this class.
    ''' </summary>
    Private Sub dgvTrfInOutGroup_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutGroup.CellValueChanged
        ' The form is marked modified before the row and load checks, so every raised change
        ' counts, including those made while loading.
        mblnDirty = Modified.Changed 'Avoid ged Edit
        With dgvTrfInOutGroup
            ' Row index -1 is the header row, so header changes never arm the lookup flag.
            Select Case e.RowIndex
                Case Is > -1
                    If Not bIsLoadForm Then
                        Select Case e.ColumnIndex
                            Case .Columns("DrAccCode").Index, .Columns("DrAccDesc").Index, .Columns("CrAccCode").Index, .Columns("CrAccDesc").Index
                                ' Only a non-empty value arms the flag, so clearing an account
                                ' cell does not trigger a description lookup on end edit.
                                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then bCellIsChange = True
                        End Select
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' When no cell is selected, the edit is cancelled. If the lookup setup throws, the message is
    ''' shown and the edit is not cancelled.
    ''' </summary>
    Private Sub dgvTrfInOutEntity_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTrfInOutEntity.CellBeginEdit
        Try
            With dgvTrfInOutEntity
                If .SelectedCells.Count > 0 Then
                    'Show CoA List
                    pclsTrxCashFlowExtraEntry.gf_TransferDatagridLookupColumn(dgvTrfInOutEntity, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: clear the error, look up the account description, format Amount,
    ''' settle Rate, recompute LocalAmount and the total, then settle EquityRate. LocalAmount is
    ''' computed before EquityRate, so the equity rate never affects it.
    ''' </summary>
    Private Sub dgvTrfInOutEntity_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutEntity.CellEndEdit
        With dgvTrfInOutEntity
            If .SelectedCells.Count > 0 Then
                ' Only the first selected cell's error text is cleared, not every cell in the row.
                .SelectedCells(0).ErrorText = ""
                Select Case e.ColumnIndex
                    Case .Columns("DrAccCode").Index, .Columns("DrAccDesc").Index
                        ' The flag is reset right after the lookup, so a later CellLeave or end
                        ' edit on the same cell does not repeat it.
                        If bCellIsChange Then
                            pclsTrxCashFlowExtraEntry.gf_GetChartOfAccDesc(dgvTrfInOutEntity, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    Case .Columns("CrAccCode").Index, .Columns("CrAccDesc").Index
                        If bCellIsChange Then
                            pclsTrxCashFlowExtraEntry.gf_GetChartOfAccDesc(dgvTrfInOutEntity, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    Case .Columns("Amount").Index
                        .Rows(e.RowIndex).Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                End Select

                ' When ManualRate is unticked, Rate is overwritten from numAddAvrRate and locked
                ' with a beige background. When it is ticked, Rate is left as keyed, editable and
                ' white.
                Try 'Auto Fill Avr Rate When User Has Key In
                    If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    Else
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    ' If reading or comparing the ManualRate cell fails, the row falls back to the
                    ' same locked average rate as the unticked case.
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                End Try

                ' This formats the rate after the ManualRate rule, so a manually keyed rate is
                ' normalised the same way as the auto-filled one.
                Select Case e.ColumnIndex
                    Case .Columns("Rate").Index
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                End Select

                ' LocalAmount is recomputed on every end edit whatever the column, so a change to
                ' either Amount or Rate flows through. For example, Amount 1000 with Rate 4.2
                ' gives 4200, formatted by FormatNumber.
                .Rows(e.RowIndex).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value))
                ' The total is recomputed from the LocalAmount column of all rows into
                ' txtCFTrfEntityTotal, not adjusted by the change in this row.
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvTrfInOutEntity, "LocalAmount", txtCFTrfEntityTotal)

                ' EquityRate follows the same pattern using numAddCloRate. A manual equity rate
                ' also needs an account whose sub-category passes
                ' gs_ValidatedCOALevelSubCatEquity.
                Try
                    If .Item(.Columns("ManualEquityRate").Index, e.RowIndex).Value = False Then
                        .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                        .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                    Else
                        Dim lblnNoSubCat As Boolean = False
                        Dim lblnSubCatCorrect As Boolean = False

                        ' The check runs when either the debit or the credit account code cell has
                        ' a non-empty Tag. Both Tags are passed to the validation.
                        If IsDBStrNull(.Rows(e.RowIndex).Cells("DrAccCode").Tag) <> "" Or IsDBStrNull(.Rows(e.RowIndex).Cells("CrAccCode").Tag) <> "" Then
                            Dim dtGrid As New DataTable
                            Dim dtCache As New DataTable
                            ' gf_RetrieveRecords fills both tables, but only dtCache is passed to
                            ' the sub-category validation.
                            Call pclsTrxCashFlowExtraEntry.gf_RetrieveRecords(dtGrid, dtCache)
                            Call pclsTrxCashFlowExtraEntry.gs_ValidatedCOALevelSubCatEquity(IsDBStrNull(.Rows(e.RowIndex).Cells("DrAccCode").Tag), IsDBStrNull(.Rows(e.RowIndex).Cells("CrAccCode").Tag), lblnNoSubCat, lblnSubCatCorrect, dtCache)
                            ' A manual equity rate is allowed when the validation reports either
                            ' no sub-category or a correct sub-category.
                            If lblnNoSubCat Or lblnSubCatCorrect Then
                                .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.White
                                .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = False
                            Else
                                ' On OK, the manual flag is unticked and EquityRate reverts to the
                                ' locked closing rate, so a row never keeps a manual rate for a
                                ' rejected sub-category.
                                If gclsError.gf_ErrorHandler("NoManualEquityRateForThisCOASubCat", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                                    .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                                    .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                                End If
                            End If
                            dtGrid = Nothing
                            dtCache = Nothing
                        Else
                            ' With neither account Tag set, there is nothing to validate against.
                            ' The manual equity flag is forced off and the closing rate is locked
                            ' in.
                            .Rows(e.RowIndex).Cells("ManualEquityRate").Value = False
                            .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                            .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                        End If
                    End If

                Catch ex As Exception
                    ' Any failure in the equity-rate rule, including in the validation calls,
                    ' leaves the row on the locked closing rate.
                    .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddCloRate.Text))
                    .Item(.Columns("EquityRate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("EquityRate").Index, e.RowIndex).ReadOnly = True
                End Try

                Select Case e.ColumnIndex
                    Case .Columns("EquityRate").Index
                        ' This formats a keyed equity rate. A locked rate was already formatted
                        ' above, so formatting it again changes nothing.
                        .Item(.Columns("EquityRate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item(.Columns("EquityRate").Index, e.RowIndex).Value))
                End Select

            End If
        End With

    End Sub

    Private Sub dgvTrfInOutEntity_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutEntity.CellLeave
        ' This reruns the whole end-edit logic when the cursor leaves a cell, even one never put
        ' into edit mode. Rates, LocalAmount and the total are therefore refreshed on every cell
        ' exit.
        Call dgvTrfInOutEntity_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvTrfInOutEntity_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvTrfInOutEntity.RowsRemoved
        Try
            ' During form loading, totals are not recomputed on row removal. Any exception from
            ' the total calculation is silently ignored.
            If Not bIsLoadForm Then
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvTrfInOutEntity, "LocalAmount", txtCFTrfEntityTotal)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' This works like the transfer group handler. Non-empty debit or credit account code and
    ''' description values arm bCellIsChange for the next end edit.
    ''' </summary>
    Private Sub dgvTrfInOutEntity_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrfInOutEntity.CellValueChanged
        mblnDirty = Modified.Changed 'Avoid ged Edit
        With dgvTrfInOutEntity
            Select Case e.RowIndex
                Case Is > -1
                    If Not bIsLoadForm Then
                        Select Case e.ColumnIndex
                            Case .Columns("DrAccCode").Index, .Columns("DrAccDesc").Index, .Columns("CrAccCode").Index, .Columns("CrAccDesc").Index
                                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then bCellIsChange = True
                        End Select
                    End If
            End Select
        End With
    End Sub

#End Region
#Region "CF ManualForex Group"
    ''' <summary>
    ''' The manual-forex grids use their own lookup helper, gf_ManualForexDatagridLookupColumn,
    ''' instead of the transfer one.
    ''' </summary>
    Private Sub dgvCFManualForexGroup_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvCFManualForexGroup.CellBeginEdit
        Try
            With dgvCFManualForexGroup
                If .SelectedCells.Count > 0 Then
                    'Show CoA List
                    pclsTrxCashFlowExtraEntry.gf_ManualForexDatagridLookupColumn(dgvCFManualForexGroup, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' There is no rate here. Amount and LocalAmount are each keyed and formatted independently,
    ''' and both column totals are refreshed on every end edit.
    ''' </summary>
    Private Sub dgvCFManualForexGroup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFManualForexGroup.CellEndEdit
        With dgvCFManualForexGroup
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                Select Case e.ColumnIndex
                    Case .Columns("SubCategoryCode").Index, .Columns("SubCategory").Index
                        If bCellIsChange Then
                            ' The sub-category description lookup runs only when a non-empty
                            ' sub-category value was entered since the last lookup.
                            pclsTrxCashFlowExtraEntry.gf_GetSubCategoryDesc(dgvCFManualForexGroup, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    Case .Columns("Amount").Index
                        .Rows(e.RowIndex).Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                    Case .Columns("LocalAmount").Index
                        .Rows(e.RowIndex).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("LocalAmount").Value))
                End Select

                ' Both totals are recomputed over all rows whichever column changed: foreign
                ' amount into one box and local amount into the other.
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFManualForexGroup, "Amount", txtManualForexGroupTotal)
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFManualForexGroup, "LocalAmount", txtManualLocalForexGroupTotal)

            End If
        End With

    End Sub

    Private Sub dgvCFManualForexGroup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFManualForexGroup.CellLeave
        ' Leaving a cell reruns the end-edit logic, so formatting and both totals are refreshed
        ' even without an edit.
        Call dgvCFManualForexGroup_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvCFManualForexGroup_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvCFManualForexGroup.RowsRemoved
        Try
            ' Both totals are kept in step with deleted rows except during form loading. Errors
            ' are swallowed.
            If Not bIsLoadForm Then
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFManualForexGroup, "Amount", txtManualForexGroupTotal)
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvCFManualForexGroup, "LocalAmount", txtManualLocalForexGroupTotal)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the two sub-category columns arm the lookup flag in this grid. Amount changes only mark
    ''' the form modified.
    ''' </summary>
    Private Sub dgvCFManualForexGroup_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCFManualForexGroup.CellValueChanged
        mblnDirty = Modified.Changed 'Avoid ged Edit
        With dgvCFManualForexGroup
            Select Case e.RowIndex
                Case Is > -1
                    If Not bIsLoadForm Then
                        Select Case e.ColumnIndex
                            Case .Columns("SubCategoryCode").Index, .Columns("SubCategory").Index
                                If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then bCellIsChange = True
                        End Select
                    End If
            End Select
        End With
    End Sub

#End Region

#Region "Manual Forex Entity"

    ''' <summary>
    ''' This mirrors the forex group grid and uses the same lookup helper, which decides the lookup
    ''' from the column index.
    ''' </summary>
    Private Sub dgvManualForexEntity_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvManualForexEntity.CellBeginEdit
        Try
            With dgvManualForexEntity
                If .SelectedCells.Count > 0 Then
                    'Show CoA List
                    pclsTrxCashFlowExtraEntry.gf_ManualForexDatagridLookupColumn(dgvManualForexEntity, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This is the same sequence as the forex group end edit, but it writes to the entity total
    ''' text boxes.
    ''' </summary>
    Private Sub dgvManualForexEntity_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvManualForexEntity.CellEndEdit
        With dgvManualForexEntity
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                Select Case e.ColumnIndex
                    Case .Columns("SubCategoryCode").Index, .Columns("SubCategory").Index
                        If bCellIsChange Then
                            ' The flag is cleared after the lookup so that the CellLeave rerun
                            ' does not fetch the description a second time.
                            pclsTrxCashFlowExtraEntry.gf_GetSubCategoryDesc(dgvManualForexEntity, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    Case .Columns("Amount").Index
                        .Rows(e.RowIndex).Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value))
                    Case .Columns("LocalAmount").Index
                        .Rows(e.RowIndex).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("LocalAmount").Value))
                End Select

                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvManualForexEntity, "Amount", txtManualForexEntityTotal)
                Call pclsTrxCashFlowExtraEntry.gs_Compute_TxtTotal(dgvManualForexEntity, "LocalAmount", txtManualLocalForexEntityTotal)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the transfer entity and forex group grids, this grid has no RowsRemoved or
    ''' CellValueChanged handler in this class. Its totals refresh on cell exit.
    ''' </summary>
    Private Sub dgvManualForexEntity_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvManualForexEntity.CellLeave
        Call dgvManualForexEntity_CellEndEdit(sender, e)
    End Sub

#End Region

End Class
