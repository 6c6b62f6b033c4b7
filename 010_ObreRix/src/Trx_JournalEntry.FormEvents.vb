Imports FMergeBusiness
Imports FMergeBusiness.clsData

Partial Public Class Trx_JournalEntry
    Inherits DrateTix.bsForm

    Private pclsJournalTemplate As New clsJournalEntryTemplate
    ''' <summary>
    ''' Summary row of the loaded journal, for Up/Down navigation.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Summary filter text kept when leaving the summary tab; "" and ".........." mean none.
    ''' </summary>
    Private lFilter As String
    Private dtTable As DataTable
    ''' <summary>
    ''' 1 while the form closes, so tabpDetails_Leave does not prompt during teardown.
    ''' </summary>
    Private iClickTime As Integer

    Private Sub Trx_JournalEntry_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' The business objects and the main window exist before InitializeComponent, whose property
    ''' settings already raise the change handlers that use them.
    ''' </summary>
    Public Sub New()
        pclsJournal = New clsJournalEntry
        pclsTrxReversalJournalReminder = New FMergeBusiness.clsTrxReversalJournalReminder
        fMdiForm = New mdiMain
        bIsLoadForm = True

        InitializeComponent()

        frmJournalEntrySegment = New Trx_JournalEntry_Segment

        ' The toolbar, tab and option handlers of this screen are declared without Handles.
        AddHandler tlbBsForm.ToolBarbtnUp_Click, AddressOf tlbBsForm_ToolBarbtnUp_Click
        AddHandler tlbBsForm.ToolBarbtnDown_Click, AddressOf tlbBsForm_ToolBarbtnDown_Click
        AddHandler tlbBsForm.ToolBarbtnPrint_Click, AddressOf tlbBsForm_ToolBarbtnPrint_Click
        AddHandler tlbBsForm.UseRecurringMenuItem_Click, AddressOf tlbBsForm_UseRecurringMenuItem_Click
        AddHandler tlbBsForm.SaveRecurringMenuItem_Click, AddressOf tlbBsForm_SaveRecurringMenuItem_Click
        AddHandler tlbBsForm.EditRecurringMenuItem_Click, AddressOf tlbBsForm_EditRecurringMenuItem_Click
        AddHandler tabInfomation.Click, AddressOf TabInfomation_Click
        AddHandler chkIsGroup.CheckedChanged, AddressOf chkIsGroup_CheckedChanged
        AddHandler chkAutoReversal.CheckedChanged, AddressOf chkAutoReversal_CheckedChanged
        AddHandler chkReclassType.CheckedChanged, AddressOf chkReclassType_CheckedChanged
        AddHandler chkReminder.CheckedChanged, AddressOf chkReminderSegment_CheckedChanged
        AddHandler chkSegment.CheckedChanged, AddressOf chkReminderSegment_CheckedChanged
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Form"

    Private Sub Trx_JournalEntry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' The grid stays disabled until a group or entity is chosen. The two auto-reversal boxes are
    ''' hidden in the designer and shown here.
    ''' </summary>
    Private Sub Trx_JournalEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            bIsLoadForm = True
            With pclsJournal
                .gf_SetMaxlength(Me, "Trx_Journal_Main", Nothing)
                ClearForm()
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, cboPeriod, cboAggregate)
            End With
            mblnDirty = Modified.No
            dgvDetails.Enabled = False
            chkAutoReversal.Visible = True
            chkReclassType.Visible = True
            bIsLoadForm = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Trx_JournalEntry_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Without view rights the form closes right after it is shown.
        If Not clsData.gf_ValidateAllowViewForm("JournalEntry", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets what gf_ClearForm does not: the journal code, totals and option boxes. The grid is
    ''' built with segment columns, and the date goes to the end of the current period.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        txtTotalDebit.Text = "0.00"
        txtTotalCredit.Text = "0.00"
        txtDiff.Text = "0.00"
        chkIncludeSegment.Checked = True
        chkIsGroup.Checked = False
        chkSegment.Checked = False
        chkReminder.Checked = False
        chkAutoReversal.Checked = False
        chkReclassType.Checked = False
        pclsJournal.gf_RetrieveRecord(dtpDate)
        ' A journal made by auto reversal is shown locked; a cleared form is open again.
        cboEntity.Enabled = True
        cboInvestingCo.Enabled = True
        cboAggregate.Enabled = True
        dtpDate.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the journal sFinCode. A journal that is itself the reversal of another comes back
    ''' with blnEnableControl False: only its number can then be changed, so its header and lines
    ''' are locked, and the disabled aggregate tells save and delete so.
    ''' </summary>
    Private Sub RetrieveFormData()
        Dim blnEnableControl As Boolean = True
        Try
            If pclsJournal.gf_RetrieveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, chkIncludeSegment, txtJournalNo, _
                                             dgvSummary, cboPeriod, txtAggregate, chkSegment, cboAggregate, chkIsGroup, chkReminder, chkAutoReversal, _
                                             blnEnableControl, chkReclassType) Then
                pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                If Not blnEnableControl Then
                    cboAggregate.Enabled = False
                    cboEntity.Enabled = False
                    cboInvestingCo.Enabled = False
                    dtpDate.Enabled = False
                    dgvDetails.Enabled = False
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged, txtJournalNo.TextChanged, txtRemarks.TextChanged, dtpDate.ValueChanged
        mblnDirty = Modified.Changed
        fMdiForm.ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Opens the segment dialog over the journal's lines: one row an account line, with the
    ''' period of the journal date and the line's segments, and the three segment columns the
    ''' dialog fills (headers as its lookups' tags). The dialog hides itself when done, so the
    ''' caller can hand its grid to the save.
    ''' </summary>
    Private Sub getSegmentForm()
        Dim dtSegment As New DataTable
        Dim iPeriod As Integer

        If frmJournalEntrySegment Is Nothing OrElse frmJournalEntrySegment.IsDisposed Then
            frmJournalEntrySegment = New Trx_JournalEntry_Segment
        End If

        For Each sColumn As String In New String() {"Fin_COA_Code", "Fin_Period_Code", "COA_Code", "Description", "Debit", "Credit", _
                                                    "Fin_IndustriesCode", "Fin_Customer_Location", "Fin_Customer_Assets"}
            dtSegment.Columns.Add(sColumn, GetType(String))
        Next

        iPeriod = clsExtended.gf_Period(dtpDate.Value)
        For Each rowDetail As DataGridViewRow In dgvDetails.Rows
            If clsExtended.IsDBStrNull(rowDetail.Cells(0).Tag) <> "" Then
                If dgvDetails.ColumnCount > 6 Then
                    dtSegment.Rows.Add(rowDetail.Cells(0).Tag, iPeriod, rowDetail.Cells(0).Value, rowDetail.Cells(1).Value, _
                                       rowDetail.Cells(2).Value, rowDetail.Cells(3).Value, _
                                       rowDetail.Cells(4).Tag, rowDetail.Cells(5).Tag, rowDetail.Cells(6).Tag)
                Else
                    dtSegment.Rows.Add(rowDetail.Cells(0).Tag, iPeriod, rowDetail.Cells(0).Value, rowDetail.Cells(1).Value, _
                                       rowDetail.Cells(2).Value, rowDetail.Cells(3).Value)
                End If
            End If
        Next

        With frmJournalEntrySegment
            .sFinJournalCode = sFinCode
            With .dgvDetailsSegment
                .DataSource = dtSegment
                .Columns.Add("Business", "Business Segment")
                .Columns.Add("Location", "Customer Location")
                .Columns.Add("Asssts", "Assets Location")
            End With
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' The save of Save and Close and Save and New, as in Up and Down: rights, then validation,
    ''' then the segment dialog, then the save. A journal made by auto reversal (aggregate
    ''' disabled) is saved by its number only.
    ''' </summary>
    Private Function pf_SaveJournal() As Boolean
        With pclsJournal
            If Not .gf_ValidateUserSecurities("JournalEntry", True) Then Return False
            If Not .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, _
                                fMdiForm.ErrorProvider, txtJournalNo, dtpDate, chkSegment, cboAggregate, _
                                IIf(sFinCode = "", 0, sFinCode), "", chkAutoReversal.Checked, chkReclassType.Checked) Then Return False

            If frmJournalEntrySegment Is Nothing OrElse frmJournalEntrySegment.IsDisposed Then
                frmJournalEntrySegment = New Trx_JournalEntry_Segment
            End If
            frmJournalEntrySegment.blnSegmet = False
            If chkSegment.Checked Then
                getSegmentForm()
                frmJournalEntrySegment.Hide()
                Me.Refresh()
            End If
            If sFinCode <> "" And chkSegment.Checked = False Then
                If .gf_CheckExistingGotInterIntra(sFinCode) Then frmJournalEntrySegment.blnSegmet = True
            End If

            If sFinCode <> "" And cboAggregate.Enabled = False Then
                blnSaveSucess = .gf_SaveRecord(txtJournalNo, sFinCode, Me.Name)
            Else
                blnSaveSucess = .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, _
                                               txtRemarks, chkIncludeSegment, txtJournalNo, txtAggregate, _
                                               chkSegment, frmJournalEntrySegment.blnSegmet, _
                                               frmJournalEntrySegment.dgvDetailsSegment, cboAggregate, _
                                               chkIsGroup, chkReminder, chkAutoReversal, _
                                               fMdiForm.ErrorProvider, chkReclassType, Me.Name)
            End If
            frmJournalEntrySegment.Close()
        End With
        Return blnSaveSucess
    End Function

#End Region

#Region "Combobox"

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' Group and entity exclude each other; the lines can be entered once one of them is set.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        If cboInvestingCo.Text > "" Then cboEntity.Text = ""
        If cboInvestingCo.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvDetails.Enabled = False
        Else
            dgvDetails.Enabled = True
            cboEntity.Enabled = False
        End If
        mblnDirty = Modified.Changed
    End Sub

    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboEntity)
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then cboInvestingCo.Text = ""
        If cboEntity.Text.Trim = "" Then
            dgvDetails.Enabled = False
            cboInvestingCo.Enabled = True
        Else
            dgvDetails.Enabled = True
            cboInvestingCo.Enabled = False
        End If
        mblnDirty = Modified.Changed
    End Sub

    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub

    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "dgvDetails"

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            If dgvDetails.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, cboEntity, cboInvestingCo)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' e is Nothing when called while loading a wizard result; the amount formatting is then
    ''' skipped. An account chosen by the user fetches its description and default segments once.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = ""
            If e IsNot Nothing AndAlso e.RowIndex > -1 Then
                ' Debit and credit show as whole numbers with group separators.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    Dim dblValue As Double
                    dblValue = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dblValue.ToString("N0")
                End If
            End If

            With pclsJournal
                .gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                If dgvDetails.SelectedCells(0).ColumnIndex = 0 Or dgvDetails.SelectedCells(0).ColumnIndex = 1 Then
                    If bCellIsChange Then
                        .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)
                        .RetrieveDefaultCustLocAssetBusiness(IIf(cboInvestingCo.Text("FIn_Entity_Main_Code") <> "", cboInvestingCo.Text("FIn_Entity_Main_Code"), cboEntity.Text("FIn_Entity_Main_Code")), _
                                                             dgvDetails, dgvDetails.Rows(dgvDetails.SelectedCells(0).RowIndex).Cells(0).Tag)
                        bCellIsChange = False
                    End If
                ElseIf dgvDetails.SelectedCells(0).ColumnIndex >= 4 And dgvDetails.SelectedCells(0).ColumnIndex <= 6 Then
                    .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)
                End If
            End With
        End If
    End Sub

    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Outside a load, a value put in an account cell (column 0 or 1) asks the next end-edit for
    ''' the account's description and defaults.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = Modified.Changed
        With dgvDetails
            If Not bIsLoadForm And .SelectedCells.Count > 0 Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    If clsExtended.IsDBStrNull(.SelectedCells(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#Region "dgvSummary"

    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        ps_NewEntry()
        cboInvestingCo.Focus()
        mblnDirty = Modified.No
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Empties the details for a new journal.
    ''' </summary>
    Private Sub ps_NewEntry()
        pclsJournal.gf_ClearForm(Me)
        ClearForm()
        bIsLoadForm = True
        pclsJournal.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, cboPeriod, cboAggregate)
        bIsLoadForm = False
        DeleteDirty = 0
    End Sub

    ''' <summary>
    ''' The row index and filter text are kept for Up/Down and for the summary filter; the journal
    ''' code is column 0 of the row.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text
        pclsJournal.gf_ClearForm(Me)
        ClearForm()
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboInvestingCo.Focus()
        DeleteDirty = 1
        mblnDirty = Modified.No
    End Sub

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' Rights and confirmation come first; the removal itself (auto-reversal and year-lock checks,
    ''' delete, reset) is the one the batch removal uses.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If Not pclsJournal.gf_ValidateUserSecurities("JournalEntry", False) Then Exit Sub
        If clsData.gf_DeleteTrans(DeleteDirty) = DialogResult.Yes Then
            gf_LoadWizardRemoveRecordBatch()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pf_SaveJournal() Then
            mblnDirty = Modified.No
            dgvDetails.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        If pf_SaveJournal() Then
            ps_NewEntry()
            cboInvestingCo.Focus()
            tabInfomation.SelectTab("tabpDetails")
            mblnDirty = Modified.No
        End If
    End Sub

    ''' <summary>
    ''' iClickTime is 1 while the prompt and any save run, so the details tab does not ask again.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

#End Region

    ''' <summary>
    ''' Leaving the details for the summary offers to save; otherwise the edits are dropped.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        fMdiForm.ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        If Not tabInfomation.Focused Then Exit Sub

        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            ps_NewEntry()
            mblnDirty = Modified.No
        End If
    End Sub

End Class
