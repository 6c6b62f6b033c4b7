' A Windows Forms editor for journal entry templates: a summary grid lists saved templates, and a
' details tab edits one template's header fields and its grid of debit and credit lines. Loading,
' clearing, validating, saving and deleting go to the template object pclsJournalTemplate, while
' line lookups, totals and entity filtering go to the journal object pclsJournal. Shared fields
' tie the handlers together: sFinJournalTemplateCode names the loaded template (empty means new),
' mblnDirty tracks unsaved edits, intDeleteDirty records whether a saved record is loaded, and
' bIsLoadForm is raised around programmatic resets and retrieves. Resets repeat one order:
' gf_ClearForm, re-check chkIncludeSegment, gf_IntializeForm, lower bIsLoadForm, then ClearForm
' for local defaults.
Imports FMergeBusiness
Imports System.Windows.Forms
Imports DrateTix
Imports MelbeTor
Imports ValsaNo

Public Class Trx_JournalEntry_Template

    ''' <summary>
    ''' Template business object; it sets max lengths and initializes, validates, saves, retrieves
    ''' and deletes the template record.
    ''' </summary>
    Dim pclsJournalTemplate As New clsJournalEntryTemplate
    ''' <summary>
    ''' Journal entry object used for detail-grid work: account lookups and descriptions,
    ''' debit/credit totals, entity filtering and segment options.
    ''' </summary>
    Dim pclsJournal As New clsJournalEntry
    ''' <summary>
    ''' Set to Modified by the text, lookup, check box and grid handlers, and back to NoModified
    ''' after load, save, retrieve or discard; clsData.gf_CloseForm and gf_NavigateRecord read it to
    ''' decide whether to prompt.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' 1 while a saved template is loaded (after retrieve or navigation), 0 for a new or cleared
    ''' form; passed to clsData.gf_DeleteTrans.
    ''' </summary>
    Public intDeleteDirty As Integer


    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the loaded template; NavigateUp and NavigateDown step it
    ''' by one only after a successful retrieve.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' FormClosed leaves this at 1, so a Leave of the details tab raised while closing returns
    ''' before prompting.
    ''' </summary>
    Public intClickTime As Integer
    ''' <summary>
    ''' A fresh mdiMain created with this form; its ErrorProvider shows validation errors, and it is
    ''' disposed along with this form.
    ''' </summary>
    Public fMdiForm As New mdiMain
    ''' <summary>
    ''' Empty means the details tab holds an unsaved new template; the value is passed to
    ''' gf_Validate and gf_SaveRecord.
    ''' </summary>
    Public sFinJournalTemplateCode As String
    ''' <summary>
    ''' Starts True so value changes raised during the first Load do not flag account cells as
    ''' changed.
    ''' </summary>
    Public bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged when a user puts a non-empty value in column 0 or 1; CellEndEdit
    ''' consumes it once to fetch the account description and row defaults.
    ''' </summary>
    Public bCellIsChange As Boolean = False

    ''' <summary>
    ''' When True, double-clicking a summary row picks that template instead of opening it: the code
    ''' is stored and the form hides.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    ''' <summary>
    ''' Template picked in that mode; cleared on every reset, navigation and FormClosed, so it is
    ''' empty after a real close but kept after Hide.
    ''' </summary>
    Public sUseRecuringFinTemplateCode As String

    Public dsData As New DataGridView
    ''' <summary>
    ''' Summary filter text captured when a row is opened or another tab is clicked;
    ''' TabInfomation_Click reapplies it.
    ''' </summary>
    Public lFilter As String
    ''' <summary>
    ''' DataTable behind the summary grid, taken when the filter is reapplied.
    ''' </summary>
    Public dtTable As DataTable

    Private Sub Trx_JournalEntry_Template_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Trx_JournalEntry_Template_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        intClickTime = 1
        sUseRecuringFinTemplateCode = ""
    End Sub

    ''' <summary>
    ''' Field lengths are set from the Trx_Journal_Template_Main definitions, grids and lookups are
    ''' initialized, and the form starts as a clean new template. The detail grid stays disabled
    ''' until a group or subsidiary is chosen.
    ''' </summary>
    Public Overridable Sub Trx_JournalEntry_Template_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsJournalTemplate
                .gf_SetMaxlength(Me, "Trx_Journal_Template_Main", Nothing)
                ' Checked before gf_IntializeForm, which receives this box, so initialization sees
                ' segments included.
                chkIncludeSegment.Checked = True
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
            End With
            ClearForm()
            txtCode.Focus()
            mblnDirty = clsData.Modified.NoModified
            dgvDetails.Enabled = False
            chkAutoReversal.Visible = True
            chkReclassType.Visible = True
            ' Cleared on both success and failure, so later grid edits are tracked even if setup
            ' threw.
            bIsLoadForm = False
        Catch ex As Exception
            bIsLoadForm = False
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shown runs after Load; if the user group may not view JournalEntry, the form closes at once.
    ''' </summary>
    Public Overridable Sub Trx_JournalEntry_Template_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not clsData.gf_ValidateAllowViewForm("JournalEntry", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

#Region " Combobox "

    ''' <summary>
    ''' When the group lookup's grid finishes binding, its code column is hidden and the description
    ''' is labelled "Group".
    ''' </summary>
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' Group and subsidiary exclude each other: text in one clears and disables the other, and the
    ''' detail grid is enabled only while one holds text. Setting cboEntity.Text may re-enter
    ''' cboEntity_TextChanged; the enable lines below run after it and decide the final state.
    ''' </summary>
    Public Overridable Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ' String > "" is true for any non-empty text, so whitespace-only text still clears the
        ' subsidiary while the Trim test below treats it as empty.
        If cboInvestingCo.Text > "" Then cboEntity.Text = ""
        If cboInvestingCo.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvDetails.Enabled = False
        Else
            dgvDetails.Enabled = True
            cboEntity.Enabled = False
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' On leaving the group lookup, gf_FilterEntity narrows cboEntity by the chosen group.
    ''' </summary>
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Group layout, used by cboInvestingCo and by cboAggregate when chkIsGroup is checked. The
    ''' named columns must exist in the bound data, or the Columns(...) lookup fails.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Subsidiary layout, which also hides SubGroup_Code; used by cboEntity and by cboAggregate
    ''' when chkIsGroup is clear.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Mirror of cboInvestingCo_TextChanged with the roles swapped.
    ''' </summary>
    Public Overridable Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then cboInvestingCo.Text = ""
        If cboEntity.Text.Trim = "" Then
            dgvDetails.Enabled = False
            cboInvestingCo.Enabled = True
        Else
            dgvDetails.Enabled = True
            cboInvestingCo.Enabled = False
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' The aggregate lookup shows groups or subsidiaries according to chkIsGroup, whose change
    ''' handler clears and rebinds it.
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Resets what gf_ClearForm does not: the template codes, the totals and the option boxes.
    ''' Unchecking raises their CheckedChanged handlers, which re-enable the exclusive options and
    ''' set mblnDirty to Modified, so most callers set NoModified afterwards. Checking
    ''' chkIncludeSegment reruns gf_SegmentOption.
    ''' </summary>
    Private Sub ClearForm()
        sFinJournalTemplateCode = ""
        sUseRecuringFinTemplateCode = ""
        chkIncludeSegment.Checked = True

        ' gf_TotalDebitCredit recomputes these from the grid after edits and retrieves.
        txtTotalDebit.Text = "0.00"
        txtTotalCredit.Text = "0.00"
        txtDiff.Text = "0.00"
        chkIsGroup.Checked = False
        chkSegment.Checked = False
        chkReminder.Checked = False
        chkAutoReversal.Checked = False
        chkReclassType.Checked = False
    End Sub

#Region " dgvDetails "

    ''' <summary>
    ''' Before a detail cell edits, gf_DatagridLookupColumn prepares the selected column, given both
    ''' company lookups; with no selected cell the edit is cancelled.
    ''' </summary>
    Public Overridable Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            If dgvDetails.SelectedCells.Count > 0 Then

                With pclsJournal
                    .gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, cboEntity, cboInvestingCo)
                End With
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on end edit and, through CellLeave, on every cell exit, so each step must be safe to
    ''' repeat. In columns 2 and 3 the value is read through clsExtended.IsDBNumberNull and written
    ''' back as "N0", which rounds to whole numbers with group separators: 1234.56 becomes "1,235"
    ''' under en-US.
    ''' </summary>
    Public Overridable Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            ' Clears any error on the edited cell before totals and lookups are recomputed.
            dgvDetails.SelectedCells(0).ErrorText = ""
            If e.RowIndex > -1 Then
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    With dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex)
                        Dim dcDbNumber As Double
                        dcDbNumber = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Value = dcDbNumber.ToString("N0")
                    End With
                End If
            End If

            With pclsJournal
                ' Totals are recomputed after every edit or leave, so txtDiff follows the grid.
                .gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                ' For columns 0 and 1, the description and defaults are fetched only when
                ' CellValueChanged flagged a user change, so leaving an untouched cell fetches
                ' nothing.
                If dgvDetails.SelectedCells(0).ColumnIndex = 0 Or dgvDetails.SelectedCells(0).ColumnIndex = 1 Then
                    If bCellIsChange = True Then
                        .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)

                        Dim sCompanyCode As String
                        ' The company code comes from the group lookup when it has one, otherwise
                        ' from the subsidiary.
                        sCompanyCode = IIf(cboInvestingCo.Text("FIn_Entity_Main_Code") <> "", cboInvestingCo.Text("FIn_Entity_Main_Code"), cboEntity.Text("FIn_Entity_Main_Code"))

                        ' Fills the row's defaults from the company code and the Tag of the row's
                        ' column-0 cell.
                        .RetrieveDefaultCustLocAssetBusiness(sCompanyCode, dgvDetails, dgvDetails.Rows(dgvDetails.SelectedCells(0).RowIndex).Cells(0).Tag)
                        ' Reset so the next leave of the same cell does not repeat the fetch.
                        bCellIsChange = False
                    End If
                ElseIf dgvDetails.SelectedCells(0).ColumnIndex = 4 Or dgvDetails.SelectedCells(0).ColumnIndex = 5 Or dgvDetails.SelectedCells(0).ColumnIndex = 5 Then
                    .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' CellLeave and CellEndEdit use the same event args type, so the end-edit logic runs unchanged
    ''' when the user leaves a cell without editing.
    ''' </summary>
    Public Overridable Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Every value change marks the form dirty, even during programmatic loads; only the
    ''' account-change flag is suppressed while bIsLoadForm is True. With bIsLoadForm False it needs
    ''' at least one selected cell, since it indexes SelectedCells(0).
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = clsData.Modified.Modified
        With dgvDetails
            If Not bIsLoadForm Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    ' Convert.ToString turns Nothing or DBNull into "", so clearing an account
                    ' cell does not set the flag.
                    If Convert.ToString(.SelectedCells(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region " dgvSummary "

    ''' <summary>
    ''' Reset to an empty new template. bIsLoadForm brackets the library clear and init, local
    ''' defaults follow, and the dirty state is cleared last because the resets raise change
    ''' handlers.
    ''' </summary>
    Public Overridable Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        sFinJournalTemplateCode = ""
        intDeleteDirty = 0
        sUseRecuringFinTemplateCode = ""

        bIsLoadForm = True
        With pclsJournalTemplate
            .gf_ClearForm(Me)
            chkIncludeSegment.Checked = True
            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
        End With
        bIsLoadForm = False
        Me.tabInfomation.SelectTab("tabpDetails")
        ClearForm()
        txtCode.Focus()
        mblnDirty = clsData.Modified.NoModified

    End Sub

    ''' <summary>
    ''' The row index and summary filter are kept for Up/Down navigation and for reapplying the
    ''' filter later.
    ''' </summary>
    Public Overridable Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text
        ClearForm()
        sFinJournalTemplateCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Journal_Template_Code").Value
        ' Pick mode: the form hides with the code stored; nothing is retrieved.
        If blnUseRecuring Then
            sUseRecuringFinTemplateCode = sFinJournalTemplateCode
            Me.Hide()
            Exit Sub
        End If

        bIsLoadForm = True
        ' On a failed retrieve the code is blanked and intDeleteDirty reset, so the form acts as a
        ' new template.
        If RetrieveFormData() Then
            Me.tabInfomation.SelectTab("tabpDetails")
            intDeleteDirty = 1
            mblnDirty = clsData.Modified.NoModified
        Else
            sFinJournalTemplateCode = ""
            intDeleteDirty = 0
        End If
        bIsLoadForm = False
    End Sub

#End Region

#Region " ToolBar "

    ''' <summary>
    ''' Delete needs delete rights and a Yes from gf_DeleteTrans. Only a successful gf_DeleteRecord
    ''' resets the form, the same way Add does.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsJournalTemplate
            If Not .gf_ValidateUserSecurities("JournalEntry", False) Then Exit Sub
            If clsData.gf_DeleteTrans(intDeleteDirty) = DialogResult.Yes Then
                If .gf_DeleteRecord(sFinJournalTemplateCode, True, True, Me.Name) = True Then
                    bIsLoadForm = True
                    Try
                        ' Exceptions from clearing are swallowed here so the reset after a
                        ' completed delete still runs.
                        .gf_ClearForm(Me)
                    Catch ex As Exception
                    End Try
                    chkIncludeSegment.Checked = True
                    .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
                    bIsLoadForm = False
                    ClearForm()
                    tabInfomation.SelectTab("tabpDetails")

                    intDeleteDirty = 0

                    mblnDirty = clsData.Modified.NoModified
                    txtCode.Focus()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Two validation passes (code and description, then companies, totals, lines and aggregate)
    ''' must succeed before gf_SaveRecord; a failure at any step leaves the form open and dirty.
    ''' Only after a successful save is the flag cleared, before Close.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsJournalTemplate
            If .gf_ValidateUserSecurities("JournalEntry", True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, False) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails, cboAggregate) Then
                        If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, txtAggregate, dgvDetails, cboAggregate, chkIsGroup, txtRemarks, Me.Name, chkSegment, chkReminder, chkAutoReversal, chkReclassType) Then
                            mblnDirty = clsData.Modified.NoModified
                            Me.Close()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same checks and save as Save &amp; Close, then a reset to a new template with intDeleteDirty
    ''' at 0, since no saved record is loaded.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsJournalTemplate
            If .gf_ValidateUserSecurities("JournalEntry", True) Then
                If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, False) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails, cboAggregate) Then

                        If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, txtAggregate, dgvDetails, cboAggregate, chkIsGroup, txtRemarks, Me.Name, chkSegment, chkReminder, chkAutoReversal, chkReclassType) Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            chkIncludeSegment.Checked = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
                            bIsLoadForm = False
                            tabInfomation.SelectTab("tabpDetails")
                            ClearForm()
                            intDeleteDirty = 0
                            txtCode.Focus()
                            mblnDirty = clsData.Modified.NoModified
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' intClickTime is 1 while the prompt runs so the tab Leave handler does not ask a second time.
    ''' The dirty flag is cleared only on No; after Cancel or a failed save the next close asks again.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        intClickTime = 1
        ' Yes routes through Save & Close, so the same validation and save gate the close.
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = clsData.Modified.NoModified
        End If
        intClickTime = 0
    End Sub

    ''' <summary>
    ''' gf_NavigateRecord asks based on mblnDirty. Yes saves first and moves only if the save
    ''' succeeds; any other answer moves without saving. A failed validation or save keeps the
    ''' current record.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsJournalTemplate
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then


                If .gf_ValidateUserSecurities("JournalEntry", True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, False) Then
                        If .gf_Validate(fMdiForm.ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails, cboAggregate) Then
                            If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, txtAggregate, dgvDetails, cboAggregate, chkIsGroup, txtRemarks, Me.Name, chkSegment, chkReminder, chkAutoReversal, chkReclassType) Then
                                bIsLoadForm = True
                                .gf_ClearForm(Me)
                                chkIncludeSegment.Checked = True
                                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
                                bIsLoadForm = False
                                ClearForm()
                                tabInfomation.SelectTab("tabpDetails")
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

    ''' <summary>
    ''' Mirror of Up, moving to the next summary row.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsJournalTemplate
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities("JournalEntry", True) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, False) Then
                        If .gf_Validate(fMdiForm.ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails, cboAggregate) Then
                            If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, chkIncludeSegment, txtAggregate, dgvDetails, cboAggregate, chkIsGroup, txtRemarks, Me.Name, chkSegment, chkReminder, chkAutoReversal, chkReclassType) Then
                                bIsLoadForm = True
                                .gf_ClearForm(Me)
                                chkIncludeSegment.Checked = True


                                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
                                bIsLoadForm = False
                                ClearForm()
                                tabInfomation.SelectTab("tabpDetails")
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

    ''' <summary>
    ''' The previous code is kept so a failed retrieve restores it and iCurRow does not move. At row
    ''' 0 nothing happens. With iCurRow 3, row 2's code is loaded and, on success, iCurRow becomes
    ''' 2.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Journal_Template_Code").Value
                sUseRecuringFinTemplateCode = ""
                bIsLoadForm = True
                If RetrieveFormData() = False Then
                    bIsLoadForm = False
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                bIsLoadForm = False

                intDeleteDirty = 1
                mblnDirty = clsData.Modified.NoModified
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The bound is Rows.Count - 1: with 5 rows, iCurRow 4 is the last and nothing happens, while
    ''' iCurRow 2 loads row 3.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Journal_Template_Code").Value
                sUseRecuringFinTemplateCode = ""
                bIsLoadForm = True
                If RetrieveFormData() = False Then
                    bIsLoadForm = False
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                bIsLoadForm = False

                intDeleteDirty = 1
                mblnDirty = clsData.Modified.NoModified
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region


#Region " TabControl "
    ''' <summary>
    ''' With the summary tab (index 0) selected, a click resets the details to a new template and
    ''' reapplies the remembered filter. With another tab selected, it focuses the code box and
    ''' captures the current filter text.
    ''' </summary>
    Public Overridable Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True
            With pclsJournalTemplate
                .gf_ClearForm(Me)
                chkIncludeSegment.Checked = True
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)

                'Enable AutoReversal and Reclassification checkboxes
                chkAutoReversal.Enabled = True
                chkReclassType.Enabled = True
            End With
            bIsLoadForm = False

            ClearForm()
            intDeleteDirty = 0
            mblnDirty = clsData.Modified.NoModified


            ' Nothing to reapply when the filter is empty or the dotted placeholder.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub

            ' DataSource is taken as a DataTable, so the summary grid must be bound directly to
            ' one.
            dtTable = dgvSummary.dgvData.DataSource

            ' Columns 1 to Count-2 are tried, so the first and last columns are never searched.
            ' RowFilter is replaced on each pass, so only one column filters at a time. The loop
            ' stops at the first column with a positive MaxLength whose filter leaves rows;
            ' non-string columns have MaxLength -1. If no column matches, the view is left
            ' unfiltered.
            For iCount As Integer = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(iCount).DataType.Equals(GetType(String)) Then
                    ' Quotes are doubled and [, * and % are bracketed, so the text matches
                    ' literally inside the LIKE pattern: 50% becomes Like '%50[%]%'.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(iCount).ColumnName & " Like '%" + lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") + "%'"
                End If

                If dtTable.Columns(iCount).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
                If iCount = dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = ""
            Next

        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.NoModified
            lFilter = dgvSummary.lblFilter.Text
        End If

    End Sub

    ''' <summary>
    ''' Leaving the details tab through the tab strip offers to save: Yes runs Save &amp; New, and
    ''' any other answer discards the edits and resets. Validation errors are cleared first in every
    ''' case.
    ''' </summary>
    Public Overridable Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave


        fMdiForm.ErrorProvider.Clear()

        If intClickTime = 1 Then Exit Sub

        If tabInfomation.Focused Then
            With pclsJournalTemplate

                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    ' If Save & New's validation or save fails, no reset happens and the edits
                    ' stay.
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    bIsLoadForm = True

                    .gf_ClearForm(Me)
                    chkIncludeSegment.Checked = True
                    .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)

                    bIsLoadForm = False
                    ClearForm()

                    intDeleteDirty = 0
                    mblnDirty = clsData.Modified.NoModified

                End If
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' gf_SegmentOption adjusts the detail grid for segments; resets force this box to True, which
    ''' can rerun it.
    ''' </summary>
    Private Sub chkIncludeSegment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeSegment.CheckedChanged
        pclsJournal.gf_SegmentOption(chkIncludeSegment, dgvDetails)
    End Sub

    ''' <summary>
    ''' Fills the header controls and detail grid for sFinJournalTemplateCode, recomputes totals,
    ''' and marks the record loaded and clean. Exceptions are swallowed and reported as False, so
    ''' callers can roll back the code they set.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsJournalTemplate
                If .gf_RetrieveRecord(sFinJournalTemplateCode, dgvSummary, dgvDetails, cboEntity, cboInvestingCo, chkIncludeSegment, txtCode, txtDescription, txtAggregate, cboAggregate, chkIsGroup, txtRemarks, chkSegment, chkReminder, chkAutoReversal, chkReclassType) Then
                    pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                    txtCode.Focus()
                    intDeleteDirty = 1
                    mblnDirty = clsData.Modified.NoModified
                    Me.tabInfomation.SelectTab("tabpDetails")
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only txtAggregate is wired to this handler; edits mark the form dirty and clear validation
    ''' errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged
        mblnDirty = clsData.Modified.Modified
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Switching group mode clears the aggregate choice and rebinds its lookup, so a subsidiary
    ''' cannot stay selected as a group aggregate, or the reverse.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        Me.cboAggregate.Text = ""
        pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)
    End Sub

    Private Sub chkAutoReversal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoReversal.CheckedChanged
        chkAutoReversalDetail(chkAutoReversal)
    End Sub

    Private Sub chkReclassType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReclassType.CheckedChanged
        chkAutoReversalDetail(chkReclassType)
    End Sub

    ''' <summary>
    ''' Auto reversal and reclass exclude each other, and either one excludes reminder and segment:
    ''' checking one disables the other three, and unchecking re-enables them. The branch is picked
    ''' by the control's Name, so it depends on the name chkAutoReversal.
    ''' </summary>
    Private Sub chkAutoReversalDetail(ByRef chkObj As System.Windows.Forms.CheckBox)
        If chkObj.Checked Then
            chkReminder.Enabled = False
            chkSegment.Enabled = False
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = False
            Else
                chkAutoReversal.Enabled = False
            End If
        Else
            chkReminder.Enabled = True
            chkSegment.Enabled = True
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = True
            Else
                chkAutoReversal.Enabled = True
            End If
        End If

        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' The reverse rule: while reminder or segment is checked, both reversal boxes are disabled.
    ''' Unchecking chkReminder re-enables them only if chkSegment is also clear.
    ''' </summary>
    Private Sub chkReminderSegment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSegment.CheckedChanged, chkReminder.CheckedChanged
        If chkReminder.Checked Or chkSegment.Checked Then
            chkAutoReversal.Enabled = False
            chkReclassType.Enabled = False
        Else
            chkAutoReversal.Enabled = True
            chkReclassType.Enabled = True
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

End Class
