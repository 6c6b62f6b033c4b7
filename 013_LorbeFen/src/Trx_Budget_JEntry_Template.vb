' Runs a form for keeping budget journal templates: a summary grid lists saved templates, and a
' details tab edits one template's code, description, investing company or subsidiary, and a grid
' of debit and credit lines. Loading, validating, saving, deleting and resetting go through a
' clsTrxBudget_JEntryTemplate instance, while a clsJournalEntry instance gets the detail grid and
' the three total boxes each time a cell is left. State is shared through form fields:
' sFinJournalTemplateCode names the loaded record (empty for a new one), iCurRow is its row in the
' summary grid for Up and Down, intDeleteDirty is 1 only while a record is loaded, and mblnDirty
' feeds the save prompts. bIsLoadForm is raised around programmatic fills so that values written
' by loading are not taken as user edits to the account columns. Every save path checks user
' security, then the header fields, then the detail lines, and calls gf_SaveRecord only when all
' three pass.
Imports FmergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Public Class Trx_Budget_JEntry_Template
    Inherits DrateTix.bsForm
    Dim pclsTrxBudget_JEntryTemplate As New clsTrxBudget_JEntryTemplate
    Dim pclsTrxBudget_JEntry As New clsTrxBudget_JEntry
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' Takes NotSaved after a load, reset or save, Yes after a user edit, and No after a retrieve,
    ''' a navigation or a declined save; gf_CloseForm and gf_NavigateRecord get it to decide whether
    ''' to ask about saving.
    ''' </summary>
    Public mblnDirty As Modified
    ''' <summary>
    ''' 1 while a retrieved record is shown, 0 for a new or cleared form; gf_DeleteTrans gets this
    ''' value before any delete is attempted.
    ''' </summary>
    Public intDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the record shown, set on double-click and moved by one only
    ''' after a successful navigation.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' Set to 1 while the close prompt runs so that tabpDetails_Leave, which may fire as focus
    ''' moves, does not raise a second prompt.
    ''' </summary>
    Public intClickTime As Integer
    Private ErrorProvider As New ErrorProvider
    Public sFinJournalTemplateCode As String
    ''' <summary>
    ''' Starts True so cell changes made while the form is first filled do not set bCellIsChange;
    ''' Load clears it at the end of setup.
    ''' </summary>
    Public bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged when column 0 or 1 gets a non-empty value, and consumed by
    ''' CellEndEdit so the account lookup runs once per change rather than on every cell exit.
    ''' </summary>
    Public bCellIsChange As Boolean = False
    ''' <summary>
    ''' When True, a double-click in the summary only picks a template code and hides the form
    ''' instead of opening the record.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    Public sUseRecuringFinTemplateCode As String
    Private dsData As New DataGridView
    Private lFilter As String
    Private dtTable As DataTable
    Private Sub Trx_Budget_JEntry_Template_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Kept at 1 so no Leave handler that fires during teardown prompts about saving.
        Me.intClickTime = 1
        sUseRecuringFinTemplateCode = ""
    End Sub
    Private Sub Trx_Budget_JEntry_Template_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim blnIsSecure As Boolean
        Try
            ' Setup order matters: max lengths are applied, then the grids and both lookups are
            ' set up, then the local totals are reset, and only then is bIsLoadForm dropped.
            pclsTrxBudget_JEntryTemplate.gf_SetMaxlength(Me, "Trx_Budget_JournalTemplate_Main", Nothing)
            pclsTrxBudget_JEntryTemplate.gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
            Call ClearForm()
            txtCode.Focus()
            mblnDirty = Modified.NotSaved
            ' The detail grid stays locked until an investing company or a subsidiary is chosen;
            ' the two TextChanged handlers unlock it.
            Me.dgvDetails.Enabled = False
            bIsLoadForm = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        ' The security check runs after setup, also when setup failed. A user without view rights
        ' has the form closed immediately.
        blnIsSecure = gf_ValidateAllowViewForm("BudgetTrans", UserGroupId, False)
        If blnIsSecure = False Then
            Me.Close()
        End If
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        ' Relabels the lookup's drop-down grid once its data is bound; each column name used there
        ' must exist in that grid.
        cboGroupDetailDataBinding(Me.cboInvestingCo)
    End Sub
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ' The string comparison is true for any non-empty text, including spaces. Clearing the
        ' subsidiary may run cboEntity_TextChanged first, which disables the grid and enables this
        ' control; the lines below run after it and so decide the final state. Text of only spaces
        ' clears the subsidiary yet still leaves the grid disabled.
        If Me.cboInvestingCo.Text > "" Then
            Me.cboEntity.Text = ""
        End If
        If Me.cboInvestingCo.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            Me.dgvDetails.Enabled = False
        Else
            Me.dgvDetails.Enabled = True
            Me.cboEntity.Enabled = False
        End If

        ' Any change, including the clearing done by the other lookup's handler, marks the form as
        ' edited.
        mblnDirty = Modified.Yes
    End Sub
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        ' Gets both lookups on leaving the investing company, so the subsidiary lookup is handled
        ' with the chosen company in hand.
        pclsJournal.gf_FilterEntity(Me.cboEntity, Me.cboInvestingCo)
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(Me.cboEntity)
    End Sub
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        Dim dgv As DataGridView = cboLookup.frmLookUpDGV.dgvLookUp
        ' The code column is hidden and the remaining columns relabelled for display; the width of
        ' 105 applies only to the description column.
        dgv.Columns("Fin_BudgetReportingCode").Visible = False
        dgv.Columns("ReportingGroupCode").HeaderText = "Code"
        dgv.Columns("Description").HeaderText = "Reporting Group"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        Dim dgv As DataGridView = cboLookup.frmLookUpDGV.dgvLookUp
        ' Both key columns are hidden so the drop-down shows only the subsidiary description.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("SubGroup_Code").Visible = False
        dgv.Columns("Description").HeaderText = "Subsidiary"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Mirrors cboInvestingCo_TextChanged: the two lookups exclude each other, and whichever
        ' one holds non-blank text unlocks the detail grid and disables the other.
        If Me.cboEntity.Text > "" Then
            Me.cboInvestingCo.Text = ""
        End If
        If Me.cboEntity.Text.Trim = "" Then
            Me.dgvDetails.Enabled = False
            Me.cboInvestingCo.Enabled = True
        Else
            Me.dgvDetails.Enabled = True
            Me.cboInvestingCo.Enabled = False
        End If
        mblnDirty = Modified.Yes
    End Sub
    Private Sub ClearForm()
        ' Resets only the code fields and the three total boxes; the other controls and the grids
        ' are reset by gf_ClearForm, which callers run before this.
        sFinJournalTemplateCode = ""
        sUseRecuringFinTemplateCode = ""
        Me.txtTotalDebit.Text = "0.00"
        Me.txtTotalCredit.Text = "0.00"
        Me.txtDiff.Text = "0.00"
    End Sub
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            ' The column index comes from the first selected cell, not from the event arguments;
            ' with no cell selected, the edit is cancelled.
            If Me.dgvDetails.SelectedCells.Count > 0 Then
                pclsTrxBudget_JEntry.gf_DatagridLookupColumn(Me.dgvDetails, Me.dgvDetails.SelectedCells(0).ColumnIndex, Me.cboEntity, cboInvestingCo)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' Errors here are shown as a plain message box instead of going through gclsError.
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With Me.dgvDetails
            ' This handler also runs on every CellLeave, so the totals below are recomputed each
            ' time a cell is exited, edited or not.
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    ' Columns 2 and 3 are rewritten as whole numbers with group separators: a
                    ' value of 1234.6 comes back as "1,235" under a culture that groups with
                    ' commas, so the fraction is rounded away in the cell.
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                        Dim cel As DataGridViewCell = Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex)
                        Dim dblvalue As Double = IsDBNumberNull(Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        cel.Value = dblvalue.ToString("N0")
                    End If
                End If
                pclsJournal.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)
                If e.ColumnIndex = 0 _
            Or e.ColumnIndex = 1 Then
                    ' The account description and defaults are fetched only once per value change
                    ' in column 0 or 1; the flag is cleared afterward so later exits of the same
                    ' cell skip the lookup.
                    If bCellIsChange = True Then
                        pclsJournal.gf_GetChartOfAccDesc(Me.dgvDetails, e.ColumnIndex, False)
                        ' The Tag of column 0 in the edited row is passed to default retrieval.
                        pclsTrxBudget_JEntry.RetrieveDefaultCustLocAssetBusiness(Me.cboEntity, Me.cboInvestingCo, Me.dgvDetails, Me.dgvDetails.Rows(e.RowIndex).Cells(0).Tag)
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 4 _
                Or e.ColumnIndex = 5 _
                Or e.ColumnIndex = 5 Then
                    ' Columns 4 and 5 have their description fetched on every exit, with no change
                    ' flag.
                    pclsJournal.gf_GetChartOfAccDesc(Me.dgvDetails, e.ColumnIndex, False)
                End If
            End If
        End With
    End Sub
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Lets leaving a cell run the same formatting, totals and lookups as ending an edit.
        dgvDetails_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Marks the form edited even during loads; RetrieveFormData sets mblnDirty back afterward,
        ' so a retrieve does not leave the form flagged as changed.
        mblnDirty = Modified.Yes
        With Me.dgvDetails
            If bIsLoadForm = False Then
                ' The column is read from the first selected cell rather than from the event
                ' arguments, and bIsLoadForm keeps values written by a load from counting as a
                ' user change.
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    If Convert.ToString(.SelectedCells(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        ' Starts a new template: with an empty code and intDeleteDirty at 0, the next save is made
        ' with an empty code and a delete is offered nothing.
        sFinJournalTemplateCode = ""
        intDeleteDirty = 0
        sUseRecuringFinTemplateCode = ""
        bIsLoadForm = True
        With pclsTrxBudget_JEntryTemplate
            .gf_ClearForm(Me)
            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
        End With
        bIsLoadForm = False
        Me.tabInfomation.SelectTab("tabpDetails")
        Call ClearForm()
        Me.txtCode.Focus()
        mblnDirty = Modified.NotSaved
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' A double-click on an empty summary does nothing; otherwise the row index and the current
        ' filter text are kept for navigation and for restoring the filter later.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        lFilter = Me.dgvSummary.lblFilter.Text
        ClearForm()
        sFinJournalTemplateCode = CType(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_Budget_Journal_Template_Code").Value, String)
        If Me.blnUseRecuring = True Then
            ' In recurring mode the chosen code is left in the public field and the form is hidden
            ' rather than closed, so the instance and that field stay alive; FormClosed would
            ' clear it.
            sUseRecuringFinTemplateCode = Me.sFinJournalTemplateCode
            Me.Hide()
        Else
            bIsLoadForm = True
            If RetrieveFormData() = True Then
                Me.tabInfomation.SelectTab("tabpDetails")
                intDeleteDirty = 1
                ' Set after RetrieveFormData, so it replaces the No that the retrieve left.
                mblnDirty = Modified.NotSaved
            Else
                ' Nothing was loaded, so no record is held for a delete or an update.
                sFinJournalTemplateCode = ""
                intDeleteDirty = 0
            End If
            bIsLoadForm = False
        End If

    End Sub
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' gf_DeleteTrans gets intDeleteDirty before the user-security check and the delete itself
        ' are reached.
        If gf_DeleteTrans(intDeleteDirty) = Windows.Forms.DialogResult.Yes Then
            Dim Err As Exception
            With pclsTrxBudget_JEntryTemplate
                If .gf_ValidateUserSecurities(False) = True Then
                    If .gf_DeleteRecord(sFinJournalTemplateCode, True, Me.Name) = True Then
                        bIsLoadForm = True
                        Try
                            ' An exception from gf_ClearForm is caught into Err so the grids are
                            ' still set up again and the form is still reset.
                            .gf_ClearForm(Me)
                        Catch ex As Exception
                            Err = ex
                        End Try
                        .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
                        bIsLoadForm = False
                        Call ClearForm()
                        Me.tabInfomation.SelectTab("tabpDetails")
                        Me.intDeleteDirty = 0
                        mblnDirty = Modified.NotSaved
                        Me.txtCode.Focus()
                    End If
                End If
            End With
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxBudget_JEntryTemplate
            ' Each step must return True before the next runs: security, then code and
            ' description, then lookups, totals and detail lines, then the save itself.
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(ErrorProvider, Me.txtCode, Me.txtDescription, sFinJournalTemplateCode) = True Then
                    If .gf_Validate(Me.ErrorProvider, Me.cboInvestingCo, Me.cboEntity, Me.txtTotalDebit, Me.txtTotalCredit, Me.dgvDetails, Me.txtAggregate3, Me.sFinJournalTemplateCode) = True Then
                        If .gf_SaveRecord(sFinJournalTemplateCode, Me.cboInvestingCo, Me.cboEntity, Me.txtCode, Me.txtDescription, Me.txtAggregate, Me.dgvDetails, Me.txtRemarks, Me.txtAggregate3, Me.Name) = True Then
                            ' Marked before Close so the close path does not see unsaved edits.
                            mblnDirty = Modified.NotSaved
                            Me.Close()
                        End If
                    End If

                End If
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxBudget_JEntryTemplate
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, sFinJournalTemplateCode) = True Then
                    If .gf_Validate(Me.ErrorProvider, Me.cboInvestingCo, Me.cboEntity, Me.txtTotalDebit, Me.txtTotalCredit, Me.dgvDetails, Me.txtAggregate3, Me.sFinJournalTemplateCode) = True Then
                        If .gf_SaveRecord(sFinJournalTemplateCode, Me.cboInvestingCo, Me.cboEntity, Me.txtCode, Me.txtDescription, Me.txtAggregate, Me.dgvDetails, Me.txtRemarks, Me.txtAggregate3, Me.Name) = True Then
                            ' After a save the form is reset to a new, empty template, the same
                            ' way as the Add label.
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo)
                            bIsLoadForm = False
                            Me.tabInfomation.SelectTab("tabpDetails")
                            Call ClearForm()
                            intDeleteDirty = 0
                            Me.txtCode.Focus()
                            mblnDirty = Modified.NotSaved
                        End If
                    End If
                End If

            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.intClickTime = 1
        ' Yes saves and closes through the Save-and-Close path, No only clears the dirty mark, and
        ' any other answer leaves the form as it was.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Cleared only when the user chose not to save.
            mblnDirty = Modified.No
        End If
        Me.intClickTime = 0
    End Sub
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxBudget_JEntryTemplate
            ' A Yes answer saves first and moves only if every check and the save succeed; any
            ' other answer moves without saving.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, sFinJournalTemplateCode) = True Then
                        If .gf_Validate(Me.ErrorProvider, Me.cboInvestingCo, Me.cboEntity, Me.txtTotalDebit, Me.txtTotalCredit, Me.dgvDetails, Me.txtAggregate3, Me.sFinJournalTemplateCode) = True Then
                            If .gf_SaveRecord(sFinJournalTemplateCode, Me.cboInvestingCo, Me.cboEntity, Me.txtCode, Me.txtDescription, Me.txtAggregate, Me.dgvDetails, Me.txtRemarks, Me.txtAggregate3, Me.Name) = True Then
                                bIsLoadForm = True
                                .gf_ClearForm(Me)
                                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
                                bIsLoadForm = False
                                ' The reset empties sFinJournalTemplateCode, so if the next
                                ' retrieve fails, NavigateUp restores an empty code rather than
                                ' the saved record's.
                                Call ClearForm()
                                Me.tabInfomation.SelectTab("tabpDetails")

                                NavigateUp()
                            End If
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxBudget_JEntryTemplate
            ' Same flow as Up, moving one row toward the end of the summary grid.
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(Me.ErrorProvider, Me.txtCode, Me.txtDescription, sFinJournalTemplateCode) = True Then
                        If .gf_Validate(Me.ErrorProvider, Me.cboInvestingCo, Me.cboEntity, Me.txtTotalDebit, Me.txtTotalCredit, Me.dgvDetails, Me.txtAggregate3, Me.sFinJournalTemplateCode) = True Then
                            If .gf_SaveRecord(sFinJournalTemplateCode, Me.cboInvestingCo, Me.cboEntity, Me.txtCode, Me.txtDescription, Me.txtAggregate, Me.dgvDetails, Me.txtRemarks, Me.txtAggregate3, Me.Name) = True Then
                                bIsLoadForm = True
                                .gf_ClearForm(Me)
                                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
                                bIsLoadForm = False
                                Call ClearForm()
                                Me.tabInfomation.SelectTab("tabpDetails")
                                NavigateDown()
                            End If
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub
    Private Sub NavigateUp()
        Try
            ' Nothing happens on the first row. For example, with iCurRow at 3, row 2's code is
            ' retrieved; if that fails, the previous code is put back and iCurRow stays 3.
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = CType(Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Budget_Journal_Template_Code").Value, String)
                sUseRecuringFinTemplateCode = ""
                bIsLoadForm = True
                ' RetrieveFormData returns False on any failure, so the earlier code is restored
                ' and the row index is not moved.
                If RetrieveFormData() = False Then
                    bIsLoadForm = False
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                bIsLoadForm = False
                intDeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Try
            ' The upper bound stops at the last row: with 5 summary rows, iCurRow 4 does not move.
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then

                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = CType(Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Budget_Journal_Template_Code").Value, String)
                sUseRecuringFinTemplateCode = ""
                bIsLoadForm = True
                If RetrieveFormData() = False Then
                    bIsLoadForm = False
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                bIsLoadForm = False
                intDeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Returning to the summary tab (index 0) resets the details without a save prompt, then
        ' reapplies the filter text saved when the details were opened.
        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True
            With pclsTrxBudget_JEntryTemplate
                .gf_ClearForm(Me)
                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
            End With
            bIsLoadForm = False
            Call ClearForm()
            intDeleteDirty = 0
            mblnDirty = Modified.No
            ' An empty filter or one that is all dots is treated as no filter.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            End If
            dtTable = dgvSummary.dgvData.DataSource
            ' Searches columns 1 through Count-2, skipping the first and last. In the pattern,
            ' quotes are doubled and [, * and % are bracketed so they match literally. The first
            ' column with a positive MaxLength whose filtered view has rows ends the search with
            ' that filter in place; with 5 columns, i runs 1 to 3, and if none matches, the filter
            ' is cleared at i = 3.
            For i As Integer = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(i).DataType.Equals(GetType(System.String)) Then
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                If i = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            Next
        Else
            Me.txtCode.Focus()
            mblnDirty = Modified.No
            ' The filter text is kept on the way to the details tab so it can be reapplied on
            ' return.
            lFilter = Me.dgvSummary.lblFilter.Text
        End If
    End Sub
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Me.ErrorProvider.Clear()
        ' Skipped while a close is in progress, so the close prompt is not shown twice.
        If Me.intClickTime = 1 Then
            Exit Sub
        End If
        ' Only when focus has gone to the tab strip: Yes saves through the Save-and-New path, and
        ' any other answer drops the edits and resets the details.
        If Me.tabInfomation.Focused = True Then
            With pclsTrxBudget_JEntryTemplate
                If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    bIsLoadForm = True
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, cboEntity, Me.cboInvestingCo)
                    bIsLoadForm = False
                    Call ClearForm()
                    intDeleteDirty = 0
                    mblnDirty = Modified.No
                End If
            End With
        End If
    End Sub
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsTrxBudget_JEntryTemplate
                ' On success, totals are recomputed from the loaded lines and the record is marked
                ' loaded and unchanged. Any exception becomes False, so callers restore their
                ' previous code instead of seeing an error.
                If .gf_RetrieveRecord(sFinJournalTemplateCode, Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.txtCode, Me.txtDescription, _
                Me.txtAggregate, Me.txtRemarks, Me.txtAggregate3) = True Then
                    pclsJournal.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)
                    Me.txtCode.Focus()
                    intDeleteDirty = 1
                    mblnDirty = Modified.No
                    tabInfomation.SelectTab("tabpDetails")
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate3.TextChanged, txtAggregate.TextChanged
        ' Edits to either aggregate box mark the form changed and clear all validation marks shown
        ' by the error provider.
        mblnDirty = Modified.Yes
        Me.ErrorProvider.Clear()
    End Sub
End Class
