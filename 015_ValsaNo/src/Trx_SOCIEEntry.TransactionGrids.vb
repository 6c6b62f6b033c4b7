' Drives the category lookups and the editable OCI, SOCIE and prior-year adjustment grids of the
' SOCIE entry form. Changing the main category blanks the sub-category and reloads its list. A
' non-blank period and sub-category reload the form's totals and bottom transfer grid, and the
' category type plus a sub-category check decide whether the PL total can be edited. In the OCI
' and SOCIE grids, CellValueChanged raises the shared bCellIsChange flag for lookup columns.
' CellEndEdit, which CellLeave also runs, consumes that flag to blank and lock the dependent
' cells, then recomputes the grid total, the reconciliation object and ComputeReconcilation in
' that order. bIsLoadForm suppresses change tracking while data loads, and most user actions mark
' mblnDirty as unsaved.
Imports FMergeBusiness
Imports RalviRel

Partial Public Class Trx_SOCIEEntry
    Inherits bsForm

    ''' <summary>
    ''' Hides the key, row-number and category-type columns of the main-category lookup, leaving
    ''' code and description visible. These column names must match those in the lookup's bound
    ''' data, or the named Columns lookups return nothing and the property sets fail.
    ''' </summary>
    Private Sub cboMainCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCat.DataCompleteBinding
        With Me.cboMainCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SOCIE_MainCategoryCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Fin_SOCIE_CategoryType").Visible = False
            .Columns("Code").HeaderText = "Main Category Code"
            .Columns("Code").Width = 140

            .Columns("Description").HeaderText = "Main Category"
            .Columns("Description").Width = 150
        End With


    End Sub

    ''' <summary>
    ''' Runs on every main-category text change, including programmatic ones, because bIsLoadForm is
    ''' not checked here.
    ''' </summary>
    Private Sub cboMainCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCat.TextChanged
        ' The old sub-category is blanked before its list is reloaded, so a code from another main
        ' category cannot stay selected. If this changes the text, cboSubCat_TextChanged runs the
        ' common refresh with a blank sub-category.
        Me.cboSubCat.Text = ""
        Me.pclsTrxSOCIEEntry.gf_SubCat(Me.cboMainCat, Me.cboSubCat)

        ' A sub-category can only be picked once a main category is present; whitespace-only text
        ' counts as blank.
        If Me.cboMainCat.Text.Trim = "" Then
            Me.cboSubCat.Enabled = False
        Else
            Me.cboSubCat.Enabled = True
        End If

        Me.mblnDirty = clsData.Modified.UnSaved
    End Sub

    Private Sub cboSubCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCat.DataCompleteBinding
        With Me.cboSubCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SOCIE_SubCategoryCode").Visible = False
            .Columns("Code").HeaderText = "Code"

            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboSubCat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubCat.TextChanged
        Call cboLookUpTextChangedCommon()

    End Sub

    ''' <summary>
    ''' Reloads the form for the current period and sub-category, then sets the PL total controls
    ''' from the main category's type. It runs on each sub-category text change, so it must cope
    ''' with blank selections. With either the period or the sub-category blank, nothing is
    ''' reloaded, but the PL section is still reset.
    ''' </summary>
    Private Sub cboLookUpTextChangedCommon()
        Dim strCategoryType As String
        ErrorProvider.Clear()
        If Me.cboPeriod.Text.Trim <> "" And Me.cboSubCat.Text.Trim <> "" Then
            ' ClearForm runs before the loads, so the reconciliation totals and the bottom
            ' transfer grid are filled on a cleared form for the group, entity, period and
            ' sub-category now chosen.
            Call ClearForm()
            'Bind Table
            Call RetrieveRecontotal()
            Me.pclsTrxSOCIEEntry.gf_RetrieveSOCIETrfBottom(Me.cboGroup, Me.cboEntity, Me.cboPeriod, Me.cboSubCat, Me.dgvTransferBottom)
        End If


        'Start Handle specific txtPL 
        strCategoryType = ""
        ' The category type stays "" when no main category is shown; that takes the first branch
        ' below and disables the PL controls.
        If Me.cboMainCat.Text.Trim <> "" Then
            strCategoryType = Me.cboMainCat.Text("Fin_SOCIE_CategoryType")
        End If

        '-----Handle btnPL-----

        If strCategoryType = "" Then
            With Me.txtPLTotal
                .Text = "0"
                .Enabled = False
                .ReadOnly = True
                .BackColor = Color.White
            End With
            Me.btnPL.Enabled = False

        Else
            ' Only these two category-type values can make the PL total editable, and only when
            ' gf_SubCatEnablePLControl returns True for the current sub-category. Every other
            ' value, like a blank one, resets txtPLTotal to "0" and locks it together with btnPL.
            If strCategoryType = "269" Or strCategoryType = "372" Then
                Dim bIsEnablePLControl As Boolean = False
                bIsEnablePLControl = Me.pclsTrxSOCIEEntry.gf_SubCatEnablePLControl(Me.cboSubCat)

                If bIsEnablePLControl = True Then
                    ' The textbox and button are unlocked with layout suspended. The existing text
                    ' is kept here rather than reset to "0".
                    Me.SuspendLayout()
                    With Me.txtPLTotal
                        .Enabled = True
                        .ReadOnly = False
                    End With

                    Me.btnPL.Enabled = True
                    Me.ResumeLayout()

                    ' Forces an immediate repaint and lets pending messages run, so the newly
                    ' enabled controls show at once.
                    Me.Refresh()
                    Application.DoEvents()

                Else
                    With Me.txtPLTotal
                        .Text = "0"
                        .Enabled = False
                        .ReadOnly = True
                        .BackColor = Color.White
                    End With
                    Me.btnPL.Enabled = False

                End If

            Else
                With Me.txtPLTotal
                    .Text = "0"
                    .Enabled = False
                    .ReadOnly = True
                    .BackColor = Color.White
                End With
                Me.btnPL.Enabled = False
            End If
        End If
        'End Handle specific txtPL

        Me.mblnDirty = clsData.Modified.UnSaved
    End Sub

#Region "OCI Tranx Event"
    ''' <summary>
    ''' Editing starts only when the grid has a selected cell. The helper gets the column index and
    ''' the row's OCIMain Tag rather than its displayed Value; CellEndEdit blanks the OCISub Value
    ''' and Tag together when the main item changes.
    ''' </summary>
    Private Sub dgvOCITranx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOCITranx.CellBeginEdit
        If dgvOCITranx.SelectedCells.Count > 0 Then
            Me.pclsTrxSOCIEEntry.gf_OCITranxDatagridLookupColumn(Me.dgvOCITranx, e.ColumnIndex, dgvOCITranx.Rows(e.RowIndex).Cells("OCIMain").Tag)
        Else
            e.Cancel = True
        End If
    End Sub
    '/////---Level 2--->Level 3

    Private Sub dgvOCITranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellEndEdit
        ' Column 0 is OCIMain, 1 is OCISub and 2 is Amount. The cascade only runs when
        ' CellValueChanged raised bCellIsChange. The flag is cleared afterwards, so a second call
        ' from CellLeave for the same edit does not blank the row again.
        With Me.dgvOCITranx
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""

                ' A new main item invalidates the sub item and the amount. For example, changing
                ' OCIMain on a row holding a sub item and an amount of 500 leaves OCISub blank
                ' (editable only if OCIMain has text). Amount becomes "0" and locked, and the
                ' Update cell stays locked until a sub item is picked.
                If e.ColumnIndex = 0 Then
                    If Me.bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("OCISub").Value = ""
                        .Rows.Item(e.RowIndex).Cells("OCISub").Tag = ""
                        If .Rows.Item(e.RowIndex).Cells("OCIMain").Value <> "" Then
                            .Rows.Item(e.RowIndex).Cells("OCISub").ReadOnly = False
                            .Rows.Item(e.RowIndex).Cells("OCISub").Style.BackColor = Color.White
                        Else
                            .Rows.Item(e.RowIndex).Cells("OCISub").ReadOnly = True
                            .Rows.Item(e.RowIndex).Cells("OCISub").Style.BackColor = Color.Beige
                        End If
                        .Rows.Item(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows.Item(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows.Item(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        .Rows.Item(e.RowIndex).Cells("Update").ReadOnly = True
                        Me.bCellIsChange = False
                    End If
                End If
                ' Picking a sub item unlocks Amount and Update, with Amount reset to "0", ready
                ' for typing or a fetch through the Update column.
                If e.ColumnIndex = 1 Then
                    If Me.bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows.Item(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows.Item(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        .Rows.Item(e.RowIndex).Cells("Update").ReadOnly = False
                        Me.bCellIsChange = False
                    End If
                End If
                ' The Amount cell is passed through IsDBNumberNull and reformatted with
                ' FormatNumber each time this runs for column 2.
                If e.ColumnIndex = 2 Then
                    .Rows.Item(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Amount").Value), False)
                End If


                'Compute Total
                Call Me.pclsTrxSOCIEEntry.gf_TotalDebitCredit(Me.dgvOCITranx, "Amount", Me.txtOCITranxTotal)

                '20081114 End
                Call Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtOCITranxTotal, Me.txtTotalOCITranx)
                ' Runs on every call, even when nothing was edited. gf_ComputeReconciliationObj is
                ' handed txtOCITranxTotal, so gf_TotalDebitCredit must fill that box first.
                Call ComputeReconcilation()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving any cell reruns the end-edit logic, so the totals are refreshed on every cell exit.
    ''' </summary>
    Private Sub dgvOCITranx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellLeave
        Call dgvOCITranx_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Only columns 0 and 1, the two lookups, arm the cascade; amount edits and changes during form
    ''' loading do not. The form is marked unsaved for any value change, even while loading.
    ''' </summary>
    Private Sub dgvOCITranx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellValueChanged
        With Me.dgvOCITranx
            If Me.bIsLoadForm = False Then
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                    Me.bCellIsChange = True
                End If
            End If
        End With
        Me.mblnDirty = clsData.Modified.UnSaved
    End Sub

    ''' <summary>
    ''' Removing rows changes the total, so the same three-step recalculation runs. It is skipped
    ''' while the form loads, and any exception raised inside is caught and ignored.
    ''' </summary>
    Private Sub dgvOCITranx_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvOCITranx.RowsRemoved
        'Check is Modify when can delete
        Try
            If Me.bIsLoadForm = False Then
                Me.mblnDirty = clsData.Modified.UnSaved

                '20081119 Start
                'Compute Total
                Call Me.pclsTrxSOCIEEntry.gf_TotalDebitCredit(Me.dgvOCITranx, "Amount", Me.txtOCITranxTotal)

                '20081114 End
                Call Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtOCITranxTotal, Me.txtTotalOCITranx)
                Call ComputeReconcilation()
            End If

        Catch Exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the Update column fetches the latest amount for the row's OCISub Tag, using the
    ''' chosen period, group, entity and main category. The fetch happens only when both OCIMain and
    ''' OCISub are non-blank. Totals are recomputed for any Update click.
    ''' </summary>
    Private Sub dgvOCITranx_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOCITranx.CellClick
        Try
            With Me.dgvOCITranx
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex = .Columns("Update").Index Then
                        'Get Latest Amount
                        If clsExtended.IsDBStrNull(.CurrentRow.Cells("OCIMain").Value) <> "" Then
                            If clsExtended.IsDBStrNull(.CurrentRow.Cells("OCISub").Value) <> "" Then
                                .CurrentRow.Cells("Amount").Value = clsExtended.FormatNumber(Me.pclsTrxSOCIEEntry.gf_OCITranxAmount(.CurrentRow.Cells("OCISub").Tag, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.cboMainCat), False)
                            End If
                        End If

                        '20081119 Start
                        'Compute Total
                        Call Me.pclsTrxSOCIEEntry.gf_TotalDebitCredit(Me.dgvOCITranx, "Amount", Me.txtOCITranxTotal)

                        '20081114 End
                        Call Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtOCITranxTotal, Me.txtTotalOCITranx)
                        Call ComputeReconcilation()

                    End If
                End If
                ' The selection is cleared after every click, whichever column was hit.
                .ClearSelection()
            End With

        Catch Exp As Exception
        End Try
    End Sub
    '//////---Level 3--->Level 4

#End Region

#Region "SOCIE Tranx Event"
#Region "Event SOCIE Tranx"
    '/////---Level 1--->Level 2
    Private Sub dgvSOCIETranx_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSOCIETranx.CellBeginEdit
        ' As in the OCI grid, but the helper receives both the Type and the SOCIEMain Tags,
        ' because this grid has three lookup levels.
        If Me.dgvSOCIETranx.SelectedCells.Count > 0 Then
            Call Me.pclsTrxSOCIEEntry.gf_SOCIETranxDatagridLookupColumn(Me.dgvSOCIETranx, e.ColumnIndex, dgvSOCIETranx.Rows(e.RowIndex).Cells("Type").Tag, dgvSOCIETranx.Rows(e.RowIndex).Cells("SOCIEMain").Tag)
        Else
            e.Cancel = True
        End If
    End Sub
    '/////---Level 2--->Level 3

    Private Sub dgvSOCIETranx_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellEndEdit
        ' Columns are 0 Type, 1 SOCIEMain, 2 SOCIESub and 3 Amount. Each lookup change blanks
        ' every cell to its right and locks all of them except the next one.
        With Me.dgvSOCIETranx
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""
                ' Example: choosing a new Type on a filled row blanks SOCIEMain, which is unlocked
                ' only if Type has text. It also blanks and locks SOCIESub, and sets Amount to "0"
                ' and locks it. Amount opens again only after a main item and then a sub item are
                ' picked.
                If e.ColumnIndex = 0 Then
                    If Me.bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("SOCIEMain").Value = ""
                        .Rows.Item(e.RowIndex).Cells("SOCIEMain").Tag = ""

                        If .Rows.Item(e.RowIndex).Cells("Type").Value <> "" Then
                            .Rows.Item(e.RowIndex).Cells("SOCIEMain").ReadOnly = False
                            .Rows.Item(e.RowIndex).Cells("SOCIEMain").Style.BackColor = Color.White

                        Else
                            .Rows.Item(e.RowIndex).Cells("SOCIEMain").ReadOnly = True
                            .Rows.Item(e.RowIndex).Cells("SOCIEMain").Style.BackColor = Color.Beige
                        End If

                        .Rows.Item(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows.Item(e.RowIndex).Cells("SOCIESub").Tag = ""
                        .Rows.Item(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                        .Rows.Item(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige

                        .Rows.Item(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows.Item(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows.Item(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        Me.bCellIsChange = False
                    End If
                End If
                ' A new main item keeps Type but blanks SOCIESub, unlocking it only if SOCIEMain
                ' has text, and locks Amount at "0".
                If e.ColumnIndex = 1 Then
                    If Me.bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("SOCIESub").Value = ""
                        .Rows.Item(e.RowIndex).Cells("SOCIESub").Tag = ""
                        If .Rows.Item(e.RowIndex).Cells("SOCIEMain").Value <> "" Then
                            .Rows.Item(e.RowIndex).Cells("SOCIESub").ReadOnly = False
                            .Rows.Item(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.White
                        Else
                            .Rows.Item(e.RowIndex).Cells("SOCIESub").ReadOnly = True
                            .Rows.Item(e.RowIndex).Cells("SOCIESub").Style.BackColor = Color.Beige
                        End If
                        .Rows.Item(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows.Item(e.RowIndex).Cells("Amount").ReadOnly = True
                        .Rows.Item(e.RowIndex).Cells("Amount").Style.BackColor = Color.Beige
                        Me.bCellIsChange = False
                    End If
                End If
                ' Only a sub-item change unlocks Amount, which is reset to "0".
                If e.ColumnIndex = 2 Then
                    If Me.bCellIsChange = True Then
                        .Rows.Item(e.RowIndex).Cells("Amount").Value = "0"
                        .Rows.Item(e.RowIndex).Cells("Amount").ReadOnly = False
                        .Rows.Item(e.RowIndex).Cells("Amount").Style.BackColor = Color.White
                        Me.bCellIsChange = False
                    End If
                End If

                ' Typed amounts are normalised and reformatted, as in the OCI grid.
                If e.ColumnIndex = 3 Then
                    .Rows.Item(e.RowIndex).Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Amount").Value), False)
                End If

                'Compute Total
                Call Me.pclsTrxSOCIEEntry.gf_TotalDebitCredit(Me.dgvSOCIETranx, "Amount", Me.txtSOCIETranxTotal)

                '20081114 End
                Call Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtSOCIETranxTotal, Me.txtTotalSOCIETranx)

                '20081119 Start

                Call ComputeReconcilation()
            End If
        End With
    End Sub

    ''' <summary>
    ''' As in the OCI grid, leaving any cell reruns the end-edit logic and recomputes the SOCIE
    ''' totals.
    ''' </summary>
    Private Sub dgvSOCIETranx_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellLeave
        Call dgvSOCIETranx_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvSOCIETranx_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSOCIETranx.CellValueChanged
        With Me.dgvSOCIETranx
            If Me.bIsLoadForm = False Then
                ' Unlike the OCI grid, the column is taken from the first selected cell rather
                ' than from the event arguments, and columns 0 to 2 all arm the cascade.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Or .SelectedCells(0).ColumnIndex = 2 Then
                    Me.bCellIsChange = True
                End If
            End If
        End With
        Me.mblnDirty = clsData.Modified.UnSaved
    End Sub

    Private Sub dgvSOCIETranx_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvSOCIETranx.RowsRemoved
        'Check is Modify when can delete
        Try
            ' Mirrors OCI row removal for the SOCIE total: it is skipped during loading, and
            ' exceptions are ignored.
            If Me.bIsLoadForm = False Then
                Me.mblnDirty = clsData.Modified.UnSaved

                '20081119 Start
                'Compute Total
                Call Me.pclsTrxSOCIEEntry.gf_TotalDebitCredit(Me.dgvSOCIETranx, "Amount", Me.txtSOCIETranxTotal)

                '20081114 End
                Call Me.pclsCashFlowStatement.gf_ComputeReconciliationObj(Me.txtSOCIETranxTotal, Me.txtTotalSOCIETranx)
                Call ComputeReconcilation()
            End If

        Catch Exp As Exception
        End Try
    End Sub

#End Region
#End Region

#Region "PY Adjustment Event"
    ''' <summary>
    ''' Prior-year adjustment edits start only with a selected cell, passing the row's SOCIEMain Tag
    ''' to the lookup helper. Without a selection the edit is cancelled.
    ''' </summary>
    Private Sub dgvPYAdj_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvPYAdj.CellBeginEdit
        With Me.dgvPYAdj
            If .SelectedCells.Count > 0 Then
                Call Me.pclsTrxSOCIEEntry.gf_PYAdjDatagridLookupColumn(Me.dgvPYAdj, e.ColumnIndex, .Rows.Item(e.RowIndex).Cells("SOCIEMain").Tag)
            Else
                e.Cancel = True
            End If
        End With
    End Sub
#End Region

End Class
