' Runs the entry screen for advance intercompany stock records, from the summary grid through the
' detail page and the Selling, Purchase and Unrealised Profit grids. A summary double-click or the
' Up and Down buttons put a record's Fin_AdvInterco_stockImport_Code into sFinCode and load the
' detail page from it. The toolbar handlers then validate, save, delete or reset through
' pclsTrxAdvIntercoStockEntry. They share several form fields: sFinCode, iCurRow, mblnDirty for
' unsaved changes, iDeleteDirty for delete confirmation and iClickTime for the close path. Grid
' helpers recalculate each detail row's Value, Rate and LocalValue after an edit and mark the form
' dirty when a cell changes.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits bsForm

#Region "Summary"

    ''' <summary>
    ''' Add clears and reinitialises the lookups and grids through the helper class, then applies
    ''' this form's own ClearForm, so the page holds no record code.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        pclsTrxAdvIntercoStockEntry.gf_ClearForm(Me)
        pclsTrxAdvIntercoStockEntry.gf_IntializeForm(dgvSummary, dgvSelling, dgvPurchase, dgvUnrealisedProfit, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
        ' ClearForm runs after initialisation, so its settings are the last applied: grids
        ' disabled, rate "0" and holding controls hidden.
        ClearForm()
        cboEntity.Focus()
        ' The blank form counts as unchanged, so the mblnDirty later passed to gf_CloseForm and
        ' gf_NavigateRecord reflects only edits made from here on.
        mblnDirty = clsData.Modified.Saved
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no row to load.
        If dgvSummary.dgvData.RowCount < 1 Then
            Exit Sub
        End If
        ' The summary row index is kept so Up and Down can load its neighbours.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' This code is what gf_RetrieveRecord loads. It stays in sFinCode for the later save,
        ' delete, validate and export calls.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_AdvInterco_stockImport_Code").Value
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        ' 1 tells gf_DeleteTrans that a saved record is shown.
        iDeleteDirty = 1
        ' Filling the lookups and grids marks the form dirty, so the flag is reset afterwards.
        mblnDirty = clsData.Modified.Saved
    End Sub

#End Region

    ''' <summary>
    ''' The grids stay disabled until an entity is chosen, and the average rate is reset until it
    ''' is retrieved again.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        dgvSelling.Enabled = False
        dgvPurchase.Enabled = False
        dgvUnrealisedProfit.Enabled = False
        ' A rate of "0" means that a non-manual row edited before Refresh Rate gets Rate 0, so its
        ' LocalValue is 0 as well.
        numAddAvrCode.Text = ""
        numAddAvrDesc.Text = ""
        numAddAvrRate.Text = "0"
        ' cboEntity_TextChanged shows these again for an entity whose RefEntity is not "No". While
        ' hidden, dgCommonCellEndEdit gives rows the entity-currency tag "1".
        lblImmediateHolding.Visible = False
        cboImmediateHolding.Visible = False
        tabAdvanceInterco.SelectTab("TabSelling")
    End Sub

    Private Sub RetrieveFormData()
        ' gf_RetrieveRecord fills the passed controls itself. The Selling tab is brought to the
        ' front afterwards.
        pclsTrxAdvIntercoStockEntry.gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, numAddAvrRate, numAddAvrCode, numAddAvrDesc, _
                                                      dgvSelling, dgvPurchase, dgvUnrealisedProfit, cboImmediateHolding)
        tabAdvanceInterco.SelectTab("TabSelling")
    End Sub

    ''' <summary>
    ''' Resets the detail page after a save or delete, or when the user leaves it without saving.
    ''' </summary>
    Private Sub ps_ResetForm()
        ' Uses the same sequence as Add, then clears error icons and sets iDeleteDirty to 0, so no
        ' saved record counts as shown.
        pclsTrxAdvIntercoStockEntry.gf_ClearForm(Me)
        pclsTrxAdvIntercoStockEntry.gf_IntializeForm(dgvSummary, dgvSelling, dgvPurchase, dgvUnrealisedProfit, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
        ClearForm()
        ErrorProvider.Clear()
        mblnDirty = clsData.Modified.Saved
        iDeleteDirty = 0
    End Sub

    ''' <summary>
    ''' There are three gates in order: user security, field validation (export mode False) and the
    ''' save. Failing either check returns False, so callers reset or close only when the save
    ''' succeeds.
    ''' </summary>
    Private Function pf_ValidateNSave() As Boolean
        With pclsTrxAdvIntercoStockEntry
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabAdvanceInterco, dgvSelling, lblSelling, _
                                dgvPurchase, lblPurchase, dgvUnrealisedProfit, lblUnrealProfit, False, cboImmediateHolding) Then
                    Return .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvSelling, dgvPurchase, dgvUnrealisedProfit, Me.Name, cboImmediateHolding)
                End If
            End If
        End With
        Return False
    End Function

#Region "Toolbar"

    ''' <summary>
    ''' Delete passes four gates: security (False here, True on save), the confirmation from
    ''' gf_DeleteTrans based on iDeleteDirty, the period check and the delete itself. Failing any
    ''' gate leaves the form as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxAdvIntercoStockEntry
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    ' A record in a locked period cannot be deleted.
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            ps_ResetForm()
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pf_ValidateNSave() Then
            ' The flag is set to Saved before Close, so anything that reads mblnDirty while the
            ' form closes sees no unsaved changes.
            mblnDirty = clsData.Modified.Saved
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' After a successful save the page is reset for a new entry. A failed save keeps the
        ' user's data on screen.
        If pf_ValidateNSave() Then
            ps_ResetForm()
            cboEntity.Focus()
            tabInfomation.SelectTab("tabpDetails")
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' While closing, iClickTime is 1, so tabpDetails_Leave does not offer a second prompt.
        iClickTime = 1
        ' Yes goes through Save and Close, which closes only if the save succeeds. No discards
        ' changes by marking the form Saved. Any other answer leaves both the form and the flag
        ' unchanged.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.Saved
        End If
        ' Cleared again so later tab changes prompt as usual.
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        ' Yes saves first and moves only if the save succeeds; any other answer moves without saving.
        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            ' After a successful save the page is cleared, and NavigateUp then loads the
            ' neighbouring summary row from iCurRow.
            If pf_ValidateNSave() Then
                ps_ResetForm()
                NavigateUp()
            End If
        Else
            NavigateUp()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            If pf_ValidateNSave() Then
                ps_ResetForm()
                NavigateDown()
            End If
        Else
            NavigateDown()
        End If
    End Sub

    ''' <summary>
    ''' Moves to the previous summary row; on row 0 nothing happens. For example, iCurRow 3 loads
    ''' row 2's code and sets iCurRow to 2, but only after RetrieveFormData returns, so an error
    ''' reported by gf_ErrorHandler leaves iCurRow unchanged.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_AdvInterco_stockImport_Code").Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.Saved
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' The last valid index is Rows.Count - 1. With 5 rows and iCurRow 4 there is no move.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_AdvInterco_stockImport_Code").Value
                RetrieveFormData()
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.Saved
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking back to the first tab resets the detail page. Any other tab focuses the entity
        ' and marks the form Saved.
        If tabInfomation.SelectedIndex = 0 Then
            ps_ResetForm()
        Else
            cboEntity.Focus()
            mblnDirty = clsData.Modified.Saved
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Error icons are cleared whenever focus leaves the page, even during the close path.
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        ' The prompt appears only when the user switched to the summary tab.
        If tabInfomation.Focused Then
            ' This call passes only the dirty flag. Yes saves through Save and New, which resets
            ' only if the save succeeds. Any other answer discards and resets.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ps_ResetForm()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the header average rate, then the rate and local value of every row not marked
    ''' Manual Rate in the three grids.
    ''' </summary>
    Private Sub btnRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRate.Click
        ' Both checks must pass: batch-process security, then the shorter gf_Validate that takes
        ' only the entity, period and immediate holding.
        If Not pclsTrxAdvIntercoStockEntry.gf_ValidateBatchProcessUserSecurities Then Exit Sub
        If Not pclsTrxAdvIntercoStockEntry.gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboImmediateHolding) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The header rate is loaded first because every grid refresh reads numAddAvrRate.Text.
            ' "No" uses the entity's own average rate; otherwise the reference-entity lookup by
            ' Fin_Entity_Main_Code is used.
            If cboEntity.Text("RefEntity") = "No" Then
                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
            Else
                clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
            End If
            ps_RefreshDGVRateDetail(dgvSelling)
            ps_RefreshDGVRateDetail(dgvPurchase)
            ps_RefreshDGVRateDetail(dgvUnrealisedProfit)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            ' Finally restores the cursor even when a retrieval throws.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dgvUnrealisedProfit_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnrealisedProfit.CellLeave
        ' Leaving a cell reruns the end-edit logic, so the values are recalculated even when the
        ' user just moves out of the cell.
        dgvUnrealisedProfit_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvUnrealisedProfit_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnrealisedProfit.CellValueChanged
        ' Any value change, whether typed or set by code, marks the form dirty. Loaders therefore
        ' reset mblnDirty afterwards.
        dgCommonCellValueChanged(dgvUnrealisedProfit, e)
    End Sub

#Region "Selling / Purchase grid"

    ''' <summary>
    ''' Value and Rate are locked unless their manual flag is set; LocalValue is always derived.
    ''' </summary>
    Private Sub dgCommonRowAdded(ByVal objDataGrid As FMerge_DataGridViewEntry, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        Try
            With objDataGrid
                ' A single column means the grid's real columns are not built yet.
                If .ColumnCount = 1 Then Exit Sub
                ' Value and Rate follow their own manual flags independently.
                ls_LockUnlessManual(objDataGrid, e.RowIndex, "ManualValue", "Value")
                ls_LockUnlessManual(objDataGrid, e.RowIndex, "ManualRate", "Rate")
                .Rows(e.RowIndex).Cells("LocalValue").ReadOnly = True
                .Rows(e.RowIndex).Cells("LocalValue").Style.BackColor = Color.Beige
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Value is Quantity x Price unless Manual Value is set, the rate follows the same rule as
    ''' Refresh Rate unless Manual Rate is set, and LocalValue is always Value x Rate.
    ''' </summary>
    Private Sub dgCommonCellEndEdit(ByVal objDataGrid As FMerge_DataGridViewEntry, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            With objDataGrid
                ' Stops when no cell is selected or the event is for the header row (RowIndex -1).
                If .SelectedCells.Count = 0 Or e.RowIndex < 0 Then Exit Sub
                .SelectedCells(0).ErrorText = ""
                If e.ColumnIndex = .Columns("Quantity").Index Or e.ColumnIndex = .Columns("Value").Index Or e.ColumnIndex = .Columns("LocalValue").Index Then
                    ' These columns are reformatted as whole numbers with "N0", e.g. 1234.6
                    ' becomes "1,235".
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                End If

                ' While the contra entity is hidden only the entity's own currency (tag "1") applies.
                If cboImmediateHolding.Visible = False Then
                    ' Only an empty tag is filled, so a row's existing currency tag is kept.
                    If clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag) = "" Then
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = "1"
                        .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = numAddAvrDesc.Text
                    End If
                End If

                ' Value is relocked in case ManualValue was just toggled.
                ls_LockUnlessManual(objDataGrid, e.RowIndex, "ManualValue", "Value")

                Try
                    ' An empty tag gives 0. Tag "1" takes the header average rate. Any other tag
                    ' takes the immediate holding's PL rate for the period, read into a temporary
                    ' number box, or 0 when no holding is chosen. If the ManualRate value cannot
                    ' be compared, the Catch uses the average rate and locks the cell.
                    If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                        If cboEntity.Text("RefEntity") = "No" Then
                            .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                        Else
                            Select Case clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag)
                                Case ""
                                    .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                Case "1"
                                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                Case Else
                                    If cboImmediateHolding.Text.Trim <> "" Then
                                        Dim HoldingRate As New FMerge_NumberBox
                                        clsExtended.gf_RetrieveCurrency(cboImmediateHolding.Text("Fin_Entity_Main_Code"), HoldingRate, cboPeriod, "PL")
                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(HoldingRate.Text))
                                        HoldingRate.Dispose()
                                    Else
                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                    End If
                            End Select
                        End If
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

                If e.ColumnIndex = .Columns("Price").Index Then
                    ' Price is kept to six decimals, e.g. 2.5 gives "2.500000" before
                    ' gf_NumBoxFormatNumber is applied.
                    .Rows(e.RowIndex).Cells("Price").Value = gf_NumBoxFormatNumber(CStr(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Price").Value).ToString("N6")))
                End If
                ' Value is recomputed only when Quantity, Price or ManualValue was the edited
                ' column, e.g. 1,000 x 2.5 gives 2,500. If ManualValue cannot be compared, the
                ' Catch recomputes it anyway.
                If e.ColumnIndex = .Columns("Quantity").Index Or e.ColumnIndex = .Columns("Price").Index Or e.ColumnIndex = .Columns("ManualValue").Index Then
                    Try
                        If .Item(.Columns("ManualValue").Index, e.RowIndex).Value = False Then
                            .Item(.Columns("Value").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                        End If
                    Catch ex As Exception
                        .Item(.Columns("Value").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Quantity").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Price").Index, e.RowIndex).Value), False)
                    End Try
                End If
                If e.ColumnIndex = .Columns("Rate").Index Then
                    ' Rate is kept to thirteen decimals with "N13".
                    .Rows(e.RowIndex).Cells("Rate").Value = gf_NumBoxFormatNumber(CStr(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value).ToString("N13")))
                End If

                ' LocalValue is recomputed after every edit, from the Value and Rate set above,
                ' e.g. 2,500 x 3.2 gives 8,000.
                .Item(.Columns("LocalValue").Index, e.RowIndex).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item(.Columns("Value").Index, e.RowIndex).Value) * clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value), False)
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Locks the cell unless its manual flag is set; a flag that cannot be compared locks it too.
    ''' </summary>
    Private Sub ls_LockUnlessManual(ByVal objDataGrid As FMerge_DataGridViewEntry, ByVal intRow As Integer, ByVal strFlagCol As String, ByVal strCol As String)
        With objDataGrid.Rows(intRow).Cells(strCol)
            Try
                ' A flag holding Nothing compares equal to False under late binding, so it also
                ' locks the cell.
                If objDataGrid.Rows(intRow).Cells(strFlagCol).Value = False Then
                    .ReadOnly = True
                    .Style.BackColor = Color.Beige
                Else
                    .ReadOnly = False
                    .Style.BackColor = Color.White
                End If
            Catch ex As Exception
                .ReadOnly = True
                .Style.BackColor = Color.Beige
            End Try
        End With
    End Sub

    Private Sub dgCommonCellValueChanged(ByVal objDataGrid As FMerge_DataGridViewEntry, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Only sets the dirty flag; the grid and event arguments are not read.
        mblnDirty = clsData.Modified.Yes
    End Sub

#End Region

End Class
