' Provides the editing form for audit adjustment journal templates: a summary grid lists the
' templates, and a details tab edits one template's header, its group or subsidiary, and its
' debit/credit lines. The helper class instances do the loading, validation, saving, deletion and
' control setup. The form's own handlers keep the group and subsidiary lookups exclusive, maintain
' the totals and drive navigation between summary rows. Shared state ties these handlers together:
' the current template code (empty for a new one), the modified flag, the loaded flag used by
' delete, and the current summary row. When a caller sets blnUseRecuring, a double-click returns
' the chosen code and hides the form instead of opening the template.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsDataDB

Public Class Trx_AuditAdjustment_Template
    Inherits FMergeControl.bsForm

    ''' <summary>
    ''' pclsAuditAdjustmentTemplate handles record loading, validation, saving, deletion and form
    ''' initialisation; pclsAuditAdjustment supplies grid lookups and entity filtering;
    ''' pclsJournalEntry is used only to compute the debit/credit totals.
    ''' </summary>
    Dim pclsAuditAdjustmentTemplate As New clsAuditAdjustmentTemplate
    Dim pclsAuditAdjustment As New clsAuditAdjustment
    Dim pclsJournalEntry As New clsJournalEntry

    ''' <summary>
    ''' Set to Modified.Yes by every edit handler and reset to False after any load, save or reset;
    ''' gf_CloseForm and gf_NavigateRecord receive it to decide whether to ask about saving.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' Becomes 1 only after RetrieveFormData loads a record and returns to 0 on new, delete or
    ''' reset; it is passed to gf_DeleteTrans.
    ''' </summary>
    Public intDeleteDirty As Integer
    ''' <summary>
    ''' Index into dgvSummary.dgvData of the template on screen; it is set by a double-click and
    ''' moved by NavigateUp/NavigateDown only after a successful retrieval.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' While it is 1, tabpDetails_Leave returns at once, so closing the form does not raise a
    ''' second save prompt from the tab losing focus.
    ''' </summary>
    Public intClickTime As Integer
    ''' <summary>
    ''' Receives the messages from both gf_Validate stages; it is cleared on any header text change
    ''' and whenever the details tab is left.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Code of the loaded template, or empty for a new one; save, validation and delete all act on
    ''' it.
    ''' </summary>
    Public sFinJournalTemplateCode As String
    ''' <summary>
    ''' Public so a caller can switch the form into picking mode before showing it.
    ''' </summary>
    Public blnUseRecuring As Boolean = False
    ''' <summary>
    ''' Result of picking mode; it is emptied on close, new, reset and navigation, so only a code
    ''' chosen by double-click while the form is open survives.
    ''' </summary>
    Public sUseRecuringFinTemplateCode As String

#Region "Form"

    ''' <summary>
    ''' Because the picked code is cleared here but not on Hide, a caller can read it only while the
    ''' form is hidden, not after the form has closed.
    ''' </summary>
    Private Sub Trx_JournalEntry_Template_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        intClickTime = 1
        sUseRecuringFinTemplateCode = ""
    End Sub

    ''' <summary>
    ''' Setup runs before the permission check, so a user without view rights sees the form briefly
    ''' initialised and then closed; any exception also closes the form after showing its message.
    ''' </summary>
    Private Sub Trx_AuditAdjustment_Template_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsAuditAdjustmentTemplate
                Call .gf_SetMaxlength(Me, "Trx_AuditAdjustment_TemplateMain", Nothing)

                chkIncludeSegment.Checked = True

                'Initialize form
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)

                Call ClearForm()

                txtCode.Focus()
                ' Reset after setup so that the freshly initialised form starts out unmodified.
                mblnDirty = False
                ' The details grid stays disabled until a group or subsidiary is chosen; the two
                ' TextChanged handlers below enable it.
                dgvDetails.Enabled = False

                'check user group allow to view form
                Dim blnResult As Boolean = gf_ValidateAllowViewForm("PreTBAdjJr", UserGroupId, False)
                If blnResult = False Then
                    Me.Close()
                    Exit Sub
                End If

            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

#End Region

#Region "CONTROL"

#Region "Lookup"
    ''' <summary>
    ''' Applies the "Group" column layout to the investing company lookup list once its data has
    ''' bound.
    ''' </summary>
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' Keeps the group and subsidiary choices exclusive: `&gt; ""` is true for any non-empty text.
    ''' Typing "A" here clears cboEntity, whose handler briefly disables the grid and re-enables
    ''' this box. This handler then resumes, enables the grid and disables cboEntity. Text of only
    ''' spaces still clears cboEntity, but it leaves the grid disabled.
    ''' </summary>
    Public Overridable Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        If cboInvestingCo.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboInvestingCo.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvDetails.Enabled = False
        Else
            dgvDetails.Enabled = True
            cboEntity.Enabled = False
        End If

        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Narrows the subsidiary lookup to the chosen investing company when focus leaves the box.
    ''' </summary>
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        pclsAuditAdjustment.gf_FilterEntity(cboEntity, cboInvestingCo)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Hides the code column and relabels the description column as "Group" in the lookup's
    ''' drop-down grid.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    ''' <summary>
    ''' Same as the group layout, but it also hides SubGroup_Code and labels the description column
    ''' "Subsidiary".
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With

    End Sub

    Public Overridable Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboInvestingCo.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            dgvDetails.Enabled = False
            cboInvestingCo.Enabled = True
        Else
            dgvDetails.Enabled = True
            cboInvestingCo.Enabled = False
        End If

        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Which layout the aggregate lookup gets depends on chkIsGroup at the moment its data finishes
    ''' binding.
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked = True Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub
#End Region

#Region "Method"

    ''' <summary>
    ''' Resets the form-level state: an empty template code, so the next save creates a new
    ''' template; no picked code; totals of 0.00; and group mode off. Unchecking chkIsGroup when it
    ''' was checked fires chkIsGroup_CheckedChanged, which clears and reinitialises the aggregate
    ''' lookup.
    ''' </summary>
    Private Sub ClearForm()
        sFinJournalTemplateCode = ""
        sUseRecuringFinTemplateCode = ""
        chkIncludeSegment.Checked = True
        txtTotalDebit.Text = "0.00"
        txtTotalCredit.Text = "0.00"
        txtDiff.Text = "0.00"
        chkIsGroup.Checked = False
    End Sub

    ''' <summary>
    ''' Before a cell is edited, its column is set up as a lookup for the chosen group or
    ''' subsidiary. With no selected cell the edit is cancelled, but after an exception the edit
    ''' still proceeds.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try

            If dgvDetails.SelectedCells.Count > 0 Then
                pclsAuditAdjustment.gf_AuditAdjDatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, cboEntity, cboInvestingCo, True, "")
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also runs on every CellLeave, so it fires even when nothing was edited.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        Dim dblValue As Double

        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = "" ' CLEAR ERROR IN CELL END EDIT
            If e.RowIndex > -1 Then
                ' Debit and credit values pass through IsDBNumberNull and are reformatted "N0", so
                ' decimals are rounded away: 1234.56 becomes "1,235" under a culture using commas.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then ' checking for column index 2 N 3 (for amount debit N credit)
                    dblValue = IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                End If

            End If

            ' Totals are recomputed from the whole grid after every cell change, so txtTotalDebit,
            ' txtTotalCredit and txtDiff always reflect the current lines.
            pclsJournalEntry.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)

            pclsAuditAdjustment.gf_AuditAdjGetChartOfAccDesc(dgvDetails, e.ColumnIndex, False)

            ' The investing company's code is used when that box has one, and the subsidiary's
            ' code otherwise; since the two boxes exclude each other, normally only one is filled.
            ' The row's account cell Tag is passed along for the default lookup.
            If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then 'condition on column index for chart of acc code N customer
                pclsAuditAdjustment.AuditAdjRetrieveDefaultCustLocAssetBusiness(IIf(cboInvestingCo.Text("Fin_Entity_Main_Code") <> "", cboInvestingCo.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code")), dgvDetails, dgvDetails.Rows(e.RowIndex).Cells(0).Tag)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reuses the end-edit logic so that formatting, totals and account descriptions refresh
    ''' whenever focus moves off a cell.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave

        Call dgvDetails_CellEndEdit(sender, e)

    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' Starts a new template: the code and the loaded flag are cleared first, so a later save
    ''' inserts rather than updates and delete is treated as having no loaded record.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click

        sFinJournalTemplateCode = ""
        intDeleteDirty = 0
        sUseRecuringFinTemplateCode = ""
        With pclsAuditAdjustmentTemplate

            'Clear form
            Call .gf_ClearForm(Me)

            'Initialize form
            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
        End With
        tabInfomation.SelectTab("tabpDetails")
        ClearForm()
        txtCode.Focus()
        mblnDirty = False

    End Sub

#End Region

#Region "Summary/Function Button"

    ''' <summary>
    ''' An empty summary grid is ignored. ClearForm runs before the load so that totals and group
    ''' mode do not carry over from the previous template.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        ClearForm()

        'Double click to retrieve Template
        sFinJournalTemplateCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_AuditAdjTemplateCode").Value
        ' In picking mode the template is not loaded; the caller reads sUseRecuringFinTemplateCode
        ' after the form is hidden.
        If blnUseRecuring = True Then
            sUseRecuringFinTemplateCode = sFinJournalTemplateCode
            Me.Hide()
        ElseIf RetrieveFormData() = True Then
            'Show details tab
            tabInfomation.SelectTab("tabpDetails")
        End If

    End Sub

    ''' <summary>
    ''' Confirmation comes first and the permission check second; the form is reset only when
    ''' gf_DeleteRecord succeeds. An exception from gf_ClearForm is ignored so that the rest of the
    ''' reset still runs.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If gf_DeleteTrans(intDeleteDirty) = DialogResult.Yes Then
            With pclsAuditAdjustmentTemplate

                'check user group allow to delete transaction
                If .gf_ValidateUserSecurities("PreTBAdjJr", False) = False Then Exit Sub

                If .gf_DeleteRecord(sFinJournalTemplateCode, True, Me.Name) = True Then
                    Try
                        'Clear form
                        Call .gf_ClearForm(Me)
                    Catch ex As Exception
                    End Try

                    'Initialize form
                    .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                    Call ClearForm()
                    tabInfomation.SelectTab("tabpDetails")
                    intDeleteDirty = 0
                    mblnDirty = False
                    txtCode.Focus()
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Validation has two stages: the header (code, description and uniqueness context "JAA"), then
    ''' the body (lookups, totals and lines). The form closes only after a successful save; any
    ''' failed stage leaves it open with the errors shown. The close prompt's Yes answer also lands
    ''' here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsAuditAdjustmentTemplate

            'check user group allow to save/edit transaction
            If .gf_ValidateUserSecurities("PreTBAdjJr", True) = False Then Exit Sub

            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, "JAA") = True Then
                If .gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails) Then


                    If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, txtAggregate, dgvDetails, txtRemarks, Me.Name) Then
                        mblnDirty = False
                        Me.Close()
                    End If
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Same permission, validation and save chain as Save and Close, but on success the form is
    ''' reset for a new template and stays open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        With pclsAuditAdjustmentTemplate

            'check user group allow to save/edit transaction
            If .gf_ValidateUserSecurities("PreTBAdjJr", True) = False Then Exit Sub

            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, "JAA") = True Then
                If .gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails) Then

                    If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, txtAggregate, dgvDetails, txtRemarks, Me.Name) Then
                        'Clear form
                        Call .gf_ClearForm(Me)

                        'Initialize form
                        .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                        tabInfomation.SelectTab("tabpDetails")
                        ClearForm()
                        txtCode.Focus()
                        mblnDirty = False
                    End If
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' intClickTime is raised around the prompt so that tabpDetails_Leave, which can fire while the
    ''' form closes, does not prompt again.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        intClickTime = 1
        ' A Yes answer saves and closes. mblnDirty is reset only on a No answer.
        Dim dlgClose As DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then tlbBsForm_ToolBarbtnSaveNClose_Click()
        If dlgClose = DialogResult.No Then mblnDirty = False
        intClickTime = 0
    End Sub

    ''' <summary>
    ''' A Yes from gf_NavigateRecord saves first and moves only if permission, both validations and
    ''' the save succeed; any other answer moves without saving. After a save the form is already
    ''' cleared, so a failed retrieval in NavigateUp leaves an empty form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsAuditAdjustmentTemplate
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities("PreTBAdjJr", True) = False Then
                    Exit Sub
                End If

                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, "JAA") = True Then
                    If .gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails) Then

                        If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, txtAggregate, dgvDetails, txtRemarks, Me.Name) Then
                            'Clear form
                            Call .gf_ClearForm(Me)

                            'Initialize form
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                            ClearForm()
                            tabInfomation.SelectTab("tabpDetails")
                            NavigateUp()
                        End If
                    End If

                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the Up button, but moves to the next summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsAuditAdjustmentTemplate
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities("PreTBAdjJr", True) = False Then
                    Exit Sub
                End If

                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinJournalTemplateCode, "JAA") = True Then
                    If .gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails) Then

                        If .gf_SaveRecord(sFinJournalTemplateCode, cboInvestingCo, cboEntity, txtCode, txtDescription, txtAggregate, dgvDetails, txtRemarks, Me.Name) Then
                            'Clear form
                            Call .gf_ClearForm(Me)

                            'Initialize form
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                            ClearForm()
                            tabInfomation.SelectTab("tabpDetails")
                            NavigateDown()
                        End If
                    End If

                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves only when a previous row exists: with iCurRow 3, row 2 is loaded and iCurRow becomes
    ''' 2. If retrieval fails, the previous code is restored and iCurRow is left unchanged.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_AuditAdjTemplateCode").Value
                sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = False
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The upper bound is Rows.Count - 1: with 5 rows and iCurRow 4 nothing happens. Otherwise row
    ''' iCurRow + 1 is loaded, with the same restore-on-failure rule as NavigateUp.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Dim sPrevCode As String = sFinJournalTemplateCode
                sFinJournalTemplateCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_AuditAdjTemplateCode").Value
                sUseRecuringFinTemplateCode = ""
                If RetrieveFormData() = False Then
                    sFinJournalTemplateCode = sPrevCode
                    Exit Sub
                End If
                mblnDirty = False
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returning to the summary tab (index 0) discards the details without asking here; any save
    ''' prompt comes from tabpDetails_Leave.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        'click to Summary
        If tabInfomation.SelectedIndex = 0 Then
            With pclsAuditAdjustmentTemplate
                'Clear form
                Call .gf_ClearForm(Me)

                'Initialize form
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                ClearForm()
                intDeleteDirty = 0
                mblnDirty = False
            End With
        Else
            txtCode.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Skipped while a close is in progress. Otherwise the user is asked about saving: Yes runs the
    ''' Save and New path, and any other answer discards the edits and resets the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If intClickTime = 1 Then Exit Sub
        Dim dblResult As MsgBoxResult

        With pclsAuditAdjustmentTemplate

            dblResult = gf_CloseForm(mblnDirty)

            If dblResult = vbYes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                'Clear form
                Call .gf_ClearForm(Me)

                'Initialize form
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)

                Call ClearForm()

                intDeleteDirty = 0
                mblnDirty = False

            End If
        End With

    End Sub

    ''' <summary>
    ''' Loads the template named by sFinJournalTemplateCode into every control, then recomputes
    ''' totals. It marks the record as loaded for delete and shows the details tab. Failure, or an
    ''' exception that is swallowed without a message, returns False so that navigation can restore
    ''' the previous code.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            If pclsAuditAdjustmentTemplate.gf_RetrieveRecord(sFinJournalTemplateCode, dgvSummary, cboEntity, cboInvestingCo, txtCode, txtDescription, txtAggregate, cboAggregate, chkIsGroup, txtRemarks, dgvDetails) Then
                'Default TOTAL
                pclsJournalEntry.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)

                txtCode.Focus()
                intDeleteDirty = 1
                ' Reset after filling the controls, since any TextChanged handler fired while they
                ' are filled would set the modified flag.
                mblnDirty = False

                'Show details tab
                tabInfomation.SelectTab("tabpDetails")
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One handler covers the four header text boxes: any change marks the form modified and clears
    ''' validation errors.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, txtAggregate.TextChanged, txtRemarks.TextChanged
        mblnDirty = clsData.Modified.Yes
        ErrorProvider.Clear()
    End Sub


    ''' <summary>
    ''' Toggling group mode empties the aggregate choice and reinitialises its lookup; the matching
    ''' column layout is then applied by cboAggregate_DataCompleteBinding.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        cboAggregate.Text = ""
        pclsAuditAdjustment.gf_IntializeForm(chkIsGroup, cboAggregate)
    End Sub

#End Region

#End Region

End Class
