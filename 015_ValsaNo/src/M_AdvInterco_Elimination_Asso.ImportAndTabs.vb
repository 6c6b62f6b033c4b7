' Fills the association elimination form from five DataTables during an import, then reacts to tab
' changes and grid edits. The import reads the first header row into text boxes, combos and
' checkboxes. It then ticks matching rows in the entity and inventory grids, rebuilds the
' exclusion and effective-percentage grids, and runs the elimination and auto-generate button
' handlers along the way. The event handlers share the form-level flags bIsFormLoad, bExitLoad,
' iClickTime and mblnDirty. Ticking an entity adds a shareholding row. Grid edits are passed to
' the pclsMAdvIntercoEliminationAsso and pclsMAdvIntercoEliminationSetup helpers for validation.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits bsForm
#Region "Tool Bar"

    ''' <summary>
    ''' Returns True unless an exception is caught, in which case gclsError reports it and the
    ''' result is False. The tables are passed ByRef but are only read here. The steps run in order:
    ''' clear, initialise and load the header, tick entities, tick stock, fill exclusions, run
    ''' elimination, fill effective percentages, then auto-generate. An empty table skips its step
    ''' and leaves that grid as the earlier steps left it.
    ''' </summary>
    Private Function pf_ToolBarbtnImportSub(ByRef dtblAdvIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblInventory As DataTable, ByRef dtblEntityInventoryExclusion As DataTable, ByRef dtblEffectivePercentage As DataTable) As Boolean
        Dim iRowCount As Integer
        Dim JRowCount As Integer
        Dim iSelectedRows As DataGridViewRow
        Dim blnExistsExcludeAll As Boolean
        Dim rowTaxReceivableExcelRow As DataGridViewRow
        Dim dNCI_Percentage, dPercentageOfElimination As Double
        Dim ex As Exception
        Try
            ' Set first so that any run that reaches the end without an exception reports success;
            ' the Catch block is the only place that sets it back to False.
            pf_ToolBarbtnImportSub = True
            ' Clears the previously shown record so its values and ticks cannot mix with the
            ' imported ones.
            Call ClearForm()
            With dtblAdvIntercoElimination
                If .Rows.Count > 0 Then
                    ' Runs only when a header row exists. The selection loops below match against
                    ' whatever rows the grids hold after this call.
                    Call pclsMAdvIntercoEliminationAsso.gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, cboInvestingCo, _
                                                                       cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)
                    Dim iRow As DataRow
                    ' Only the first header row is read; any further rows are ignored.
                    iRow = .Rows(0)
                    txtIntercoDesc.Text = IsDBStrNull(iRow("Description"))
                    cboInvestingCo.ReturnID(IsDBStrNull(iRow("SubGroupCode")), "Fin_Entity_Main_Code")
                    ' A non-empty AggregateEntityCode clears chkIsGroup and uses the entity code.
                    ' An empty one, for example "", ticks chkIsGroup and uses
                    ' AggregateSubGroupCode instead.
                    If IsDBStrNull(iRow("AggregateEntityCode")) <> "" Then
                        chkIsGroup.Checked = False
                        cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(iRow("AggregateEntityCode")), "Fin_Entity_Main_Code")
                    Else
                        chkIsGroup.Checked = True
                        cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(iRow("AggregateSubGroupCode")), "Fin_Entity_Main_Code")
                    End If
                    ' Flags are stored as text, so only exactly "Yes" ticks the box. Any other
                    ' value, including a null that IsDBStrNull converts, clears it.
                    If IsDBStrNull(iRow("UPReversalReminder")) = "Yes" Then
                        ChkUnrealProfReminder.Checked = True
                    Else
                        ChkUnrealProfReminder.Checked = False
                    End If
                    If IsDBStrNull(iRow("UPAutoReversal1")) = "Yes" Then
                        chkUnrealProfAutoReversal.Checked = True
                    Else
                        chkUnrealProfAutoReversal.Checked = False
                    End If
                    If IsDBStrNull(iRow("UPAutoReversal2")) = "Yes" Then
                        chkUnrealProfReclassType.Checked = True
                    Else
                        chkUnrealProfReclassType.Checked = False
                    End If
                    cboAllocateSegment.ReturnID(IsDBStrNull(iRow("SegmentAllocation")), "ParameterID")
                    cboTaxRateCategory.ReturnID(IsDBStrNull(iRow("Fin_TaxRateCode")), "Fin_TaxRateCode")
                    txtUPRemarks.Text = IsDBStrNull(iRow("UnrealProfRemarks"))
                    If IsDBStrNull(iRow("IncludeAssoOnEntOrEntRef")) = "Yes" Then
                        chkIncludeAssoOnEntOrEntRef.Checked = True
                    Else
                        chkIncludeAssoOnEntOrEntRef.Checked = False
                    End If
                    If IsDBStrNull(iRow("RevenueEntitySegment")) = "Yes" Then
                        chkRevenueEntitySegment.Checked = True
                    Else
                        chkRevenueEntitySegment.Checked = False
                    End If
                    iRow = Nothing
                End If
            End With

            ' The detail grid is enabled only once an investing company is shown. With an empty
            ' combo its enabled state is left as it was.
            If cboInvestingCo.Text.Trim <> "" Then
                dgDetailEntry.Enabled = True
            End If
            'with dtblEntitySelection
            With dtblEntitySelection
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        For JRowCount = 0 To dgDetailEntry.RowCount - 1
                            ' A detail row is ticked only when both the entity code and the
                            ' reference match. Exit For stops at the first matching grid row, so a
                            ' later duplicate row stays unticked.
                            If .Rows(iRowCount)("EntityCode") = dgDetailEntry.Rows(JRowCount).Cells("Fin_Entity_Main_Code").Value And _
                                    .Rows(iRowCount)("ReferenceEntity") = dgDetailEntry.Rows(JRowCount).Cells("EntityReference").Value Then
                                dgDetailEntry.Rows(JRowCount).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With
            'Inventory insert into adv_interco selection
            With dtblInventory
                If .Rows.Count > 0 Then
                    If dgCOASelect.Rows.Count > 0 Then
                        For iRowCount = 0 To dgCOASelect.Rows.Count - 1
                            ' All stock ticks are cleared first, so only codes present in the
                            ' table end up selected. This reset happens only when the table has
                            ' rows.
                            dgCOASelect.Rows(iRowCount).Cells("Select").Value = False
                        Next
                    End If
                    For iRowCount = 0 To .Rows.Count - 1
                        For JRowCount = 0 To dgCOASelect.RowCount - 1
                            If .Rows(iRowCount)("Fin_Adv_StockCode") = dgCOASelect.Rows(JRowCount).Cells("Fin_Adv_StockCode").Value Then
                                dgCOASelect.Rows(JRowCount).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With

            'Entity and Inventory Exclusion Code Begin
            With dtblEntityInventoryExclusion
                If .Rows.Count > 0 Then
                    ' Appends one grid row per table row. The loop then writes to indexes 0
                    ' through Count minus 1, so the rows line up with the table when the grid is
                    ' empty at this point.
                    dgCOAExclude.Rows.Add(.Rows.Count)
                    For iRowCount = 0 To .Rows.Count - 1
                        iSelectedRows = dgCOAExclude.Rows(iRowCount)
                        With .Rows(iRowCount)
                            iSelectedRows.Cells(0).Value = .Item("EntityI")
                            iSelectedRows.Cells(1).Value = .Item("EntityII")
                            iSelectedRows.Cells(2).Value = IsDBStrNull(.Item("Code"))
                            iSelectedRows.Cells(3).Value = IsDBStrNull(.Item("Description"))

                            ' The Tag keeps the code and reference joined by "|", while Value
                            ' shows the name. For example, code E01 with reference R1 gives the
                            ' Tag "E01|R1".
                            iSelectedRows.Cells(0).Tag = .Item("EntityICode") & "|" & .Item("EntityIReference")
                            iSelectedRows.Cells(1).Tag = .Item("EntityIICode") & "|" & .Item("EntityIIReference")

                            ' The code and description cells both carry the same stock code in
                            ' their Tag, converted with IsDBNumberNull.
                            iSelectedRows.Cells(2).Tag = IsDBNumberNull(.Item("Fin_Adv_StockCode"))
                            iSelectedRows.Cells(3).Tag = IsDBNumberNull(.Item("Fin_Adv_StockCode"))
                            ' ExcludeAll "Yes" ticks column 4 and makes the code and description
                            ' cells read-only and light grey. Any other value unticks it and
                            ' leaves them editable and white.
                            If IsDBStrNull(.Item("ExcludeAll")) = "Yes" Then
                                blnExistsExcludeAll = True
                            Else
                                blnExistsExcludeAll = False
                            End If
                            If blnExistsExcludeAll Then
                                iSelectedRows.Cells(4).Value = True
                                iSelectedRows.Cells(2).ReadOnly = True
                                iSelectedRows.Cells(2).Style.BackColor = Color.LightGray
                                iSelectedRows.Cells(3).ReadOnly = True
                                iSelectedRows.Cells(3).Style.BackColor = Color.LightGray
                            Else
                                iSelectedRows.Cells(4).Value = False
                                iSelectedRows.Cells(2).ReadOnly = False
                                iSelectedRows.Cells(2).Style.BackColor = Color.White
                                iSelectedRows.Cells(3).ReadOnly = False
                                iSelectedRows.Cells(3).Style.BackColor = Color.White
                            End If
                        End With
                    Next
                End If
            End With
            'Entity and Inventory Exclusion Code End
            btnElimination_Click(Nothing, Nothing)
            ' These rows are added after the elimination handler has run. The auto-generate
            ' handler runs only once they are in place.
            With dtblEffectivePercentage
                If .Rows.Count > 0 Then
                    ' Same layout as the exclusion grid: rows are appended and then written from
                    ' index 0.
                    dgvEffectivePercentage.Rows.Add(.Rows.Count)
                    For iRowCount = 0 To .Rows.Count - 1
                        rowTaxReceivableExcelRow = dgvEffectivePercentage.Rows(iRowCount)
                        With .Rows(iRowCount)
                            rowTaxReceivableExcelRow.Cells("SellingEntity").Value = .Item("SellingEntity")
                            ' Uses the same "code|reference" Tag format as the exclusion grid.
                            rowTaxReceivableExcelRow.Cells("SellingEntity").Tag = .Item("SellingEntityCode") & "|" & .Item("SellingEntityReference")
                            dPercentageOfElimination = IsDBNumberNull(.Item("PercentageofElimination"))
                            dNCI_Percentage = IsDBNumberNull(.Item("NCIPercentageofElimination"))
                            ' Both percentages are stored as formatted display values from
                            ' gf_NumBoxFormatNumber rather than as raw doubles.
                            rowTaxReceivableExcelRow.Cells("Percentage").Value = gf_NumBoxFormatNumber(dPercentageOfElimination)
                            rowTaxReceivableExcelRow.Cells("NCI").Value = gf_NumBoxFormatNumber(dNCI_Percentage)
                        End With
                    Next
                End If
            End With
            ' Called with Nothing for sender and event arguments, as btnElimination_Click was
            ' above.
            btnAutoGen_Click(Nothing, Nothing)
        Catch ex
            pf_ToolBarbtnImportSub = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Selecting tab 0 fully resets the form: it clears it, reinitialises the grids including
    ''' dgvSummary, clears the error marks, and resets the dirty state, delete counter and copy
    ''' code. Any other tab only resets the show-all checkbox, focuses the description and marks the
    ''' form unmodified.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click


        If tabInfomation.SelectedIndex = 0 Then
            ' bIsFormLoad stays True while the form is cleared and the checkbox is set, and goes
            ' back to False afterwards.
            bIsFormLoad = True
            Call ClearForm()
            Call pclsMAdvIntercoEliminationAsso.gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, cboInvestingCo, _
                                                                  cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)

            objErrorProvider.Clear()
            mblnDirty = Modified.IsNotDirty
            iDeleteDirty = 0
            chkEliminationShowAll.Checked = True
            bIsFormLoad = False
            sInterCoCopyCode = ""


            ' Both branches return the inner tab control to "TabpSetting".
            TabEntityCOASelection.SelectTab("TabpSetting")

        Else
            bIsFormLoad = True
            chkEliminationShowAll.Checked = True
            bIsFormLoad = False
            txtIntercoDesc.Focus()
            mblnDirty = clsData.Modified.No
            TabEntityCOASelection.SelectTab("TabpSetting")
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when iClickTime is 1 or when focus has not moved to tabInfomation. Otherwise
    ''' gf_CloseForm decides: Yes saves through the save-and-new handler, and any other answer
    ''' discards the edits and resets the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then
            If gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                ' bExitLoad and bIsFormLoad are both held True while the form is cleared and the
                ' lock checkboxes are ticked, then both are reset.
                bExitLoad = True
                bIsFormLoad = True
                Call ClearForm()
                chkLockUnselect.Checked = True
                chkInvLockUnselect.Checked = True
                bIsFormLoad = False
                bExitLoad = False
                mblnDirty = clsData.Modified.No
            End If
        End If
    End Sub

    Private Sub TabEntityCOASelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.Click
        ' Each click on the tab at index 3 rebuilds the entity exclusion grid from the detail
        ' grid. When chkExclAllEntities is ticked, gf_SelectNotAssoExcl is applied after the
        ' rebuild.
        If TabEntityCOASelection.SelectedIndex = 3 Then
            Call pclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgDetailEntry, dgEntityExclude)
            If chkExclAllEntities.Checked Then
                Call pclsMAdvIntercoEliminationAsso.gf_SelectNotAssoExcl(dgEntityExclude)
            End If
        End If
    End Sub

    Private Sub dgDetailEntry_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetailEntry.CellEndEdit
        Try
            ' All validation of detail-grid edits is delegated to the helper. Any exception is
            ' shown in a message box instead of propagating, so the edit still ends.
            Call pclsMAdvIntercoEliminationAsso.gf_ValidateDgDetail_DgCOA(objErrorProvider, dgCOA, dgDetailEntry, e.ColumnIndex, e.RowIndex, chkLockUnselect, dgCOAAll, dgCOAExclude, dgvShareholding, dgvEffectivePercentage)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every value change marks the form modified. Ticking Select on an entity adds a shareholding
    ''' row for it unless a row with the same code Tag and reference already exists.
    ''' </summary>
    Private Sub dgDetailEntry_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetailEntry.CellValueChanged
        Dim iRowCount, i As Integer
        Dim strICCode, strICReference As String
        mblnDirty = clsData.Modified.Yes
        With dgDetailEntry
            ' Columns("Select") returns Nothing when that column is absent. Having more than three
            ' columns is the check that the grid has been built before the lookup.
            If .Columns.Count > 3 Then
                If e.ColumnIndex = .Columns("Select").Index Then
                    ' Only ticking adds a row; unticking leaves the existing shareholding row in
                    ' place.
                    If .Item(.Columns("Select").Index, e.RowIndex).Value Then
                        iRowCount = 0
                        strICCode = .Item(.Columns("Fin_Entity_Main_Code").Index, e.RowIndex).Value
                        strICReference = .Item(.Columns("EntityReference").Index, e.RowIndex).Value
                        If dgvShareholding.Rows.Count > 0 Then
                            For i = 0 To dgvShareholding.Rows.Count - 1
                                ' A row matches on both the entity code Tag and the reference value,
                                ' so ticking the same entity again adds no duplicate.
                                If IsDBStrNull(dgvShareholding.Rows(i).Cells("SellEntity").Tag) <> "" Then
                                    If dgvShareholding.Rows(i).Cells("SellEntity").Tag = strICCode And _
                                        IsDBStrNull(dgvShareholding.Rows(i).Cells("EntityReference").Value) = strICReference Then
                                        iRowCount = 1
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        ' A new row takes the entity code as its Tag and the description as its
                        ' Value. Its tax category comes from the combo, or is blank when the combo
                        ' is empty. Percentage and NCI start as empty strings.
                        If iRowCount = 0 Then
                            dgvShareholding.Rows.Add()
                            i = dgvShareholding.Rows.Count - 1
                            dgvShareholding.Rows(i).Cells("SellEntity").Tag = strICCode
                            dgvShareholding.Rows(i).Cells("SellEntity").Value = .Item(.Columns("Description").Index, e.RowIndex).Value
                            If cboTaxRateCategory.Text.Trim = "" Then
                                dgvShareholding.Rows(i).Cells("TaxCategory").Tag = ""
                                dgvShareholding.Rows(i).Cells("TaxCategory").Value = ""
                            Else
                                dgvShareholding.Rows(i).Cells("TaxCategory").Tag = cboTaxRateCategory.Text("Fin_TaxRateCode")
                                dgvShareholding.Rows(i).Cells("TaxCategory").Value = cboTaxRateCategory.Text
                            End If
                            dgvShareholding.Rows(i).Cells("Percentage").Value = ""
                            dgvShareholding.Rows(i).Cells("NCI").Value = ""
                            dgvShareholding.Rows(i).Cells("EntityReference").Value = strICReference
                        End If

                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Edits in dgCOA only mark the form modified; no validation runs here.
    ''' </summary>
    Private Sub dgCOA_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOA.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub dgCOASelect_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOASelect.CellEndEdit
        Try
            ' Stock-grid edits go to the setup helper along with chkInvLockUnselect and the
            ' all-stock and exclusion grids. Any exception is shown in a message box.
            Call pclsMAdvIntercoEliminationSetup.gf_ValidateDgDetail_DgCOAElimination(objErrorProvider, dgCOASelect, e.ColumnIndex, e.RowIndex, chkInvLockUnselect, dgCOAAll, dgCOAExclude)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the lookup column for the first selected cell, not the cell given in e, using the
    ''' detail and stock grids. With no selected cell the edit is cancelled.
    ''' </summary>
    Private Sub dgCOAExcludeBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOAExclude.CellBeginEdit
        Try
            If dgCOAExclude.SelectedCells.Count > 0 Then
                Call pclsMAdvIntercoEliminationSetup.gf_COA_ExcludeDatagridLookupColumn(dgCOAExclude, dgCOAExclude.SelectedCells(0).ColumnIndex, dgDetailEntry, dgCOASelect, dgCOAExclude.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
