' Part of the Trx_Interco form: it loads a saved record's six tables into the header controls and
' the entity, account, exclusion, ledger and journal grids, and it handles tab and grid events.
' The import routine clears the form first and then fills each area in a fixed order. It calls the
' auto-generate handler directly between the exclusion grid and the journal grid. The grid
' handlers share mblnDirty, setting it to YES on any cell change, while the tab handlers reset it
' to NO after the form is reset. Begin-edit, end-edit and cell-leave handlers route account
' lookups and description fills through pclsTrxInterco.
Imports DrateTix
Imports FMergeBusiness
Partial Public Class Trx_Interco
    Inherits bsForm

    ''' <summary>
    ''' Fills the form from six tables: header fields come from the first elimination row and each
    ''' grid from its own table. Returns True when every step runs, or False after passing the
    ''' exception to gclsError; the form is then left filled up to the failing step. The ByRef
    ''' tables are only read here.
    ''' </summary>
    Private Function pf_ToolBarbtnImportSub(ByRef dtblIntercoElimination As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblEntityAcc As DataTable, ByRef dtblControlLedgerAcc As DataTable, ByRef dtblEntityAccExclusion As DataTable, ByRef dtblAdjVarAcc As DataTable) As Boolean
        Try
            ' The result is set first, so any run that reaches the end without an exception
            ' reports success.
            pf_ToolBarbtnImportSub = True

            ' Clearing comes first because each later grid loop calls Rows.Add(n) and then writes
            ' rows 0 to n-1. Those indexes line up with the new rows only when the grid starts
            ' with no data rows.
            Call ClearForm()
            Call clearDataTable()

            With dtblIntercoElimination
                ' dtblIntercoElimination
                If .Rows.Count > 0 Then
                    ' Only the first row is read; any further rows in this table are ignored.
                    With .Rows(0)

                        txtIntercoDesc.Text = clsExtended.IsDBStrNull(.Item("Description"))
                        cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")

                        cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                        numPercentage.Text = clsExtended.IsDBStrNull(.Item("PercentageofElimination"))

                        txtAggregate.Text = clsExtended.IsDBStrNull(.Item("AggregateCode2"))
                        ' Threshold goes through FormatNumber, whereas the percentage above is
                        ' written as stored.
                        numTracehold.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("Threshold")))

                        ' A non-empty AggregateEntityCode means the aggregate is a single entity,
                        ' so chkIsGroup is cleared. Otherwise the group flag is set and the combo
                        ' is looked up by AggregateSubGroupCode. Example: an AggregateEntityCode
                        ' of "" sets chkIsGroup to True and uses the subgroup code.
                        If clsExtended.IsDBStrNull(.Item("AggregateEntityCode")) <> "" Then
                            chkIsGroup.Checked = False
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateSubGroupCode")), "Fin_Entity_Main_Code")
                        End If

                        ' Flags are stored as text, and only the exact value "Yes" ticks the box.
                        ' Any other value, including an empty one, leaves it unticked.
                        If clsExtended.IsDBStrNull(.Item("InterIntraSegment")) = "Yes" Then
                            chkSegment.Checked = True
                        Else
                            chkSegment.Checked = False
                        End If
                        If clsExtended.IsDBStrNull(.Item("ReversalReminder")) = "Yes" Then
                            ChkReminder.Checked = True
                        Else
                            ChkReminder.Checked = False
                        End If
                        If clsExtended.IsDBStrNull(.Item("AutoReversal1")) = "Yes" Then
                            chkAutoReversal.Checked = True
                        Else
                            chkAutoReversal.Checked = False
                        End If
                        ' The column AutoReversal2 drives chkReclassType, not a reversal checkbox.
                        If clsExtended.IsDBStrNull(.Item("AutoReversal2")) = "Yes" Then
                            chkReclassType.Checked = True
                        Else
                            chkReclassType.Checked = False
                        End If

                        ' This combo is matched on "ParameterID", while the other combos are
                        ' matched on Fin_Entity_Main_Code.
                        cboAllocateSegment.ReturnID(clsExtended.IsDBStrNull(.Item("SegmentAllocation")), "ParameterID")


                        cboSegmentAllocateVariance.ReturnID(clsExtended.IsDBStrNull(.Item("SegmentAllocationAdjVarCode")), "Fin_Entity_Main_Code")

                        txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))

                        If clsExtended.IsDBStrNull(.Item("RevenueEntitySegment")) = "Yes" Then
                            chkRevenueEntitySegment.Checked = True
                        Else
                            chkRevenueEntitySegment.Checked = False
                        End If
                    End With
                End If
            End With
            ' End dtblIntercoElimination

            ' dtblEntitySelection
            With dtblEntitySelection
                If .Rows.Count > 0 Then
                    ' For each saved selection, the inner loop scans the detail grid for a row
                    ' with the same entity code and reference and ticks its Select cell. Exit For
                    ' leaves only the inner loop, so the first matching grid row is ticked and the
                    ' next saved row is then handled. A saved row with no match in the grid is
                    ' skipped without error.
                    For indxRowTable As Integer = 0 To .Rows.Count - 1
                        For indxRowDG As Integer = 0 To dgDetailEntry.RowCount - 1
                            ' The And operator (not AndAlso) evaluates both comparisons on every
                            ' grid row.
                            If .Rows(indxRowTable)("EntityCode") = dgDetailEntry.Rows(indxRowDG).Cells("Fin_Entity_Main_Code").Value And .Rows(indxRowTable)("ReferenceEntity") = dgDetailEntry.Rows(indxRowDG).Cells("EntityReference").Value Then
                                dgDetailEntry.Rows(indxRowDG).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With
            ' End dtblEntitySelection

            ' dtblEntityAcc
            With dtblEntityAcc
                If .Rows.Count > 0 Then
                    ' Adds all the needed blank rows in one call, and the loop fills them by
                    ' index.
                    dgCOASelect.Rows.Add(.Rows.Count)
                    For indxRow As Integer = 0 To .Rows.Count - 1
                        Dim rowSelect As DataGridViewRow = dgCOASelect.Rows(indxRow)
                        With .Rows(indxRow)
                            rowSelect.Cells("Entity").Value = .Item("Entity")
                            ' The Tag keeps a combined key of entity code and reference joined by
                            ' "|". For example, code 12 with reference 3 gives "12|3", while the
                            ' cell shows only the entity name.
                            rowSelect.Cells("Entity").Tag = .Item("EntityCode") & "|" & .Item("ReferenceEntity")
                            rowSelect.Cells("AccountCode").Value = .Item("COA_Code")
                            rowSelect.Cells("AccountDesc").Value = .Item("Description")
                            ' Both the code cell and the description cell carry Fin_COA_Code in
                            ' Tag, so either cell yields the account key.
                            rowSelect.Cells("AccountCode").Tag = .Item("Fin_COA_Code")
                            rowSelect.Cells("AccountDesc").Tag = .Item("Fin_COA_Code")
                        End With
                    Next
                End If
            End With
            ' End dtblEntityAcc

            ' dtblControlLedgerAcc
            With dtblControlLedgerAcc
                If .Rows.Count > 0 Then
                    dgCOALedger.Rows.Add(.Rows.Count)
                    For indxRow As Integer = 0 To .Rows.Count - 1
                        Dim rowLedger As DataGridViewRow = dgCOALedger.Rows(indxRow)
                        With .Rows(indxRow)
                            rowLedger.Cells("AccCode").Value = .Item("COA_Code")
                            rowLedger.Cells("AccDesc").Value = .Item("Description")
                            rowLedger.Cells("AccCode").Tag = .Item("Fin_COA_Code")
                            rowLedger.Cells("AccDesc").Tag = .Item("Fin_COA_Code")
                        End With
                    Next
                End If
            End With
            ' End dtblControlLedgerAcc

            'dtblEntityAccExclusion
            With dtblEntityAccExclusion
                If .Rows.Count > 0 Then
                    dgCOAExclude.Rows.Add(.Rows.Count)
                    For indxRow As Integer = 0 To .Rows.Count - 1

                        Dim rowExclude As DataGridViewRow = dgCOAExclude.Rows(indxRow)
                        With .Rows(indxRow)
                            ' Columns are addressed by position: 0 and 1 are the two entities, 2
                            ' and 3 the account code and description, and 4 the exclude-all
                            ' checkbox. Reordering the grid's columns would shift these.
                            rowExclude.Cells(0).Value = .Item("EntityI")
                            rowExclude.Cells(1).Value = .Item("EntityII")
                            rowExclude.Cells(2).Value = clsExtended.IsDBStrNull(.Item("COA_Code"))
                            rowExclude.Cells(3).Value = clsExtended.IsDBStrNull(.Item("Description"))

                            rowExclude.Cells(0).Tag = .Item("EntityICode") & "|" & .Item("EntityIReference")
                            rowExclude.Cells(1).Tag = .Item("EntityIICode") & "|" & .Item("EntityIIReference")
                            ' The account key passes through IsDBNumberNull here, unlike the other
                            ' grids, which copy Fin_COA_Code as read.
                            rowExclude.Cells(2).Tag = clsExtended.IsDBNumberNull(.Item("Fin_COA_Code"))
                            rowExclude.Cells(3).Tag = clsExtended.IsDBNumberNull(.Item("Fin_COA_Code"))

                            Dim blnIsAllSelect As Boolean
                            If clsExtended.IsDBStrNull(.Item("ExcludeAll")) = "Yes" Then
                                blnIsAllSelect = True
                            Else
                                blnIsAllSelect = False
                            End If

                            ' When the whole pair is excluded, the account cells are locked and
                            ' greyed, because no single account applies. Otherwise they stay
                            ' editable on a white background.
                            If blnIsAllSelect Then
                                rowExclude.Cells(4).Value = True
                                rowExclude.Cells(2).ReadOnly = True
                                rowExclude.Cells(2).Style.BackColor = Color.LightGray
                                rowExclude.Cells(3).ReadOnly = True
                                rowExclude.Cells(3).Style.BackColor = Color.LightGray
                            Else
                                rowExclude.Cells(4).Value = False
                                rowExclude.Cells(2).ReadOnly = False
                                rowExclude.Cells(2).Style.BackColor = Color.White
                                rowExclude.Cells(3).ReadOnly = False
                                rowExclude.Cells(3).Style.BackColor = Color.White
                            End If
                        End With
                    Next
                End If
            End With
            ' End dtblEntityAccExclusion

            btnAutoGen_Click(Nothing, Nothing)

            ' dtblAdjVarAcc
            With dtblAdjVarAcc
                If .Rows.Count > 0 Then
                    ' Journal rows load after the auto-generate call above.
                    dgCOAJournal.Rows.Add(.Rows.Count)
                    For indxRow As Integer = 0 To .Rows.Count - 1
                        Dim rowJournal As DataGridViewRow = dgCOAJournal.Rows(indxRow)
                        With .Rows(indxRow)
                            rowJournal.Cells("AccountCode").Value = .Item("COA_Code")
                            rowJournal.Cells("AccountDesc").Value = .Item("Description")
                            rowJournal.Cells("AccountCode").Tag = .Item("Fin_COA_Code")
                            rowJournal.Cells("AccountDesc").Tag = .Item("Fin_COA_Code")
                            ' Debit and Credit pass through IsDBNumberNull and then FormatNumber
                            ' before display.
                            rowJournal.Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Debit")))
                            rowJournal.Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Credit")))
                        End With
                    Next
                End If
            End With
            ' End dtblAdjVarAcc

            Call pclsTrxInterco.gf_IntializeForm(dgDetailEntry, cboFilterEntity)

        Catch ex As Exception
            ' On failure, the later sections, including the closing form initialisation, are
            ' skipped.
            pf_ToolBarbtnImportSub = False

            Call gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#Region "Events"

    ''' <summary>
    ''' Tab 0 starts a new record: the form and its grids are reset, then the dirty flag is cleared.
    ''' bIsFormLoad stays True throughout the reset and goes back to False at the end.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then 'New
            bIsFormLoad = True
            ClearForm()
            Call pclsTrxInterco.gf_IntializeForm(dgvSummary, dgDetailEntry, dgCOA, dgCOAJournal, dgCOASelect, cboEntity, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, dgCOALedger)

            Call fMdiForm.ErrorProvider.Clear()
            ' Cleared after the reset, because resetting grids can raise the CellValueChanged
            ' handlers below, which set the flag to YES.
            mblnDirty = clsData.Modified.NO
            DeleteDirty = 0
            chkShowAll.Checked = True
            bIsFormLoad = False

            ' Empties the copy-source code, so a new record does not carry over a previous copy.
            sInterCoCopyCode = ""
            TabEntityCOASelection.SelectTab("TabpSetting")
        Else 'Update
            ' Any other tab keeps the loaded data. It only re-ticks Show All inside the
            ' bIsFormLoad bracket, focuses the description and clears the dirty flag.
            bIsFormLoad = True
            chkShowAll.Checked = True
            bIsFormLoad = False
            txtIntercoDesc.Focus()
            mblnDirty = clsData.Modified.NO
            TabEntityCOASelection.SelectTab("TabpSetting")
        End If

    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' When ClickTime is 1, leaving the details tab does nothing.
        If ClickTime = 1 Then
            Exit Sub
        End If
        ' The prompt appears only when focus has moved to the outer tab strip. gf_CloseForm is
        ' given the dirty flag, and Yes saves through the Save-and-New handler. Any other answer
        ' discards the edits by clearing the form.
        If tabInfomation.Focused Then
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bExitLoad = True
                bIsFormLoad = True
                Call ClearForm()
                chkLockUnselect.Checked = True
                bIsFormLoad = False
                bExitLoad = False
                mblnDirty = clsData.Modified.NO
            End If
        End If
    End Sub

    Private Sub TabEntityCOASelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.Click
        ' Tab positions are fixed numbers: index 6 refreshes the detail grid with the filter
        ' combo, and index 4 also refreshes the entity-exclusion grid. Moving tabs changes which
        ' refresh runs.
        If Me.TabEntityCOASelection.SelectedIndex = 6 Then
            Call pclsTrxInterco.gf_IntializeForm(dgDetailEntry, cboFilterEntity)
        ElseIf Me.TabEntityCOASelection.SelectedIndex = 4 Then
            Call pclsTrxInterco.gf_IntializeForm(dgDetailEntry, cboFilterEntity, dgEntityExclude, "Tab3")
        End If
    End Sub

    Private Sub dgDetailEntry_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDetailEntry.CellEndEdit

        Try
            ' Each end of an edit in the detail grid re-validates it against the account,
            ' selection, contra and exclusion data, passing the edited cell's column and row.
            Call pclsTrxInterco.gf_ValidateDgDetail_DgCOA(fMdiForm.ErrorProvider, dgCOA, dgCOASelect, dtCOA, dgDetailEntry, dtCOAContra, e.ColumnIndex, e.RowIndex, chkLockUnselect, dgCOAExclude)

        Catch ex As Exception
            ' Errors are shown in a message box and absorbed, so grid editing can continue.
            MsgBox(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Any value change, whether typed or set by code, marks the form as modified.
    ''' </summary>
    Private Sub dgCOA_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOA.CellValueChanged
        mblnDirty = clsData.Modified.YES
    End Sub

    Private Sub dgCOAJournal_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOAJournal.CellBeginEdit
        Try
            ' The lookup is prepared for the column of the first selected cell, not for
            ' e.ColumnIndex. With no selected cell, the edit is cancelled.
            If dgCOAJournal.SelectedCells.Count > 0 Then
                Call pclsTrxInterco.gf_DatagridLookupColumn(dgCOAJournal, dgCOAJournal.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgCOAJournal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAJournal.CellEndEdit

        If dgCOAJournal.SelectedCells.Count > 0 Then
            dgCOAJournal.SelectedCells(0).ErrorText = ""
            ' The new-row header index -1 is skipped before the numeric cells are formatted.
            If e.RowIndex > -1 Then
                ' Debit and Credit are rewritten as whole numbers with group separators. For
                ' example, 1234.56 becomes "1,235" under a culture that uses a comma for grouping.
                If e.ColumnIndex = dgCOAJournal.Columns("Debit").Index Or e.ColumnIndex = dgCOAJournal.Columns("Credit").Index Then
                    Dim dblNumber As Double
                    dblNumber = CDbl(clsExtended.IsDBNumberNull(dgCOAJournal.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
                    dgCOAJournal.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblNumber.ToString("N0")
                End If
            End If
            ' The description lookup runs for whichever column was edited, not only the amount
            ' columns.
            Call pclsTrxInterco.gf_GetChartOfAccDescJournal(dgCOAJournal, e.ColumnIndex)
        End If

    End Sub

    Private Sub dgCOAJournal_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAJournal.CellLeave
        ' Leaving a cell repeats the end-of-edit work, so cells that were never put into edit mode
        ' are still formatted and looked up.
        dgCOAJournal_CellEndEdit(sender, e)
    End Sub

    Private Sub dgCOAJournal_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOAJournal.CellValueChanged
        mblnDirty = clsData.Modified.YES
    End Sub

    ''' <summary>
    ''' Same guard as the journal grid: with no selected cell, the edit is cancelled.
    ''' </summary>
    Private Sub dgCOALedger_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOALedger.CellBeginEdit
        Try
            If dgCOALedger.SelectedCells.Count > 0 Then
                Call pclsTrxInterco.gf_DatagridLookupColumn(dgCOALedger, dgCOALedger.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgCOALedger_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOALedger.CellEndEdit
        ' The ledger grid has no amount columns, so only the error text is cleared and the
        ' description looked up.
        If dgCOALedger.SelectedCells.Count > 0 Then
            dgCOALedger.SelectedCells(0).ErrorText = ""
            Call pclsTrxInterco.gf_GetChartOfAccDescJournal(dgCOALedger, e.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same clearing and lookup as ending an edit.
    ''' </summary>
    Private Sub dgCOALedger_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOALedger.CellLeave
        dgCOALedger_CellEndEdit(sender, e)
    End Sub

    Private Sub dgCOALedger_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOALedger.CellValueChanged
        mblnDirty = clsData.Modified.YES
    End Sub

    Private Sub dgCOASelect_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgCOASelect.CellBeginEdit
        Try
            If dgCOASelect.SelectedCells.Count > 0 Then
                ' Unlike the other grids, the account lookup here also receives the detail grid
                ' and the selected row index.
                Call pclsTrxInterco.gf_DatagridLookupColumn(dgCOASelect, dgCOASelect.SelectedCells(0).ColumnIndex, dgDetailEntry, dgCOASelect.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgCOASelect_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOASelect.CellEndEdit

        If dgCOASelect.SelectedCells.Count > 0 Then
            dgCOASelect.SelectedCells(0).ErrorText = ""
            ' The description fill uses the selection-grid variant of the lookup.
            Call pclsTrxInterco.gf_GetChartOfAccDescSelect(dgCOASelect, e.ColumnIndex)
        End If
    End Sub

    Private Sub dgCOASelect_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOASelect.CellLeave
        ' Leaving a cell reruns the end-of-edit description fill.
        dgCOASelect_CellEndEdit(sender, e)
    End Sub

    Private Sub dgCOASelect_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCOASelect.CellValueChanged
        ' Any change in the account selection grid marks the form as modified.
        mblnDirty = clsData.Modified.YES
    End Sub

#End Region

End Class
