' Drives a data-entry form for journal entries posted against either a single entity or a group: a
' summary grid lists saved records and a details tab holds one record's debit and credit lines.
' The form owns the controls and its state, and hands its controls to helper objects that load,
' validate, save, delete and total. sFinCode, sNextFinCode and iCurRow pick which summary row is
' shown. mblnDirty tracks unsaved edits and drives the prompts before closing, navigating or
' leaving the tab. Each reset runs gf_ClearForm, then ClearForm, then gf_IntializeForm, in that
' order.
Option Explicit On
Imports FMergeBusiness
Imports RalviRel
Imports MelbeTor
Imports DrateTix
Partial Public Class Trx_AuditAdjustment
    Inherits bsForm

    ''' <summary>
    ''' Does the loading, validation, saving and deletion. The form passes its controls in, and the
    ''' same instance is used for the whole life of the form.
    ''' </summary>
    Private pclsAuditAdjustment As New clsAuditAdjustment()
    ''' <summary>
    ''' Used here only by gf_TotalDebitCredit, which recomputes total debit, total credit and
    ''' difference from dgvDetails.
    ''' </summary>
    Private pclsJournalEntry As New clsJournalEntry()
    ''' <summary>
    ''' Used only to validate the current lines before they are saved as a reusable template.
    ''' </summary>
    Private pclsAuditAdjustmentTemplate As New clsAuditAdjustmentTemplate()
    ''' <summary>
    ''' Code of the loaded record, taken from column 0 of the summary row. ClearForm sets it to an
    ''' empty string. Save, delete and validation calls all receive it.
    ''' </summary>
    Public sFinCode As String
    ''' <summary>
    ''' Read from the summary row's Fin_NextAuditAdjustmentCode column together with sFinCode, and
    ''' passed on to the save and delete calls.
    ''' </summary>
    Public sNextFinCode As String
    ''' <summary>
    ''' Set to Modified by every edit handler and to Unmodified after load, save, discard or reset.
    ''' The close, navigation and tab-leave prompts read it.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 once a record has been opened from the summary and back to 0 on reset or delete.
    ''' Its value is passed to clsData.gf_DeleteTrans.
    ''' </summary>
    Public iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the loaded row in dgvSummary.dgvData. NavigateUp and NavigateDown step one row from
    ''' it.
    ''' </summary>
    Public iCurRow As Integer
    ''' <summary>
    ''' While 1, tabpDetails_Leave returns at once, so closing does not trigger a second save prompt
    ''' or reset.
    ''' </summary>
    Public iClickTime As Integer
    ''' <summary>
    ''' Owned by the form and passed to the validators so they can flag controls. Edits and tab
    ''' changes clear it.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider

#Region "Form Event"

    ''' <summary>
    ''' Any Leave of the details tab raised while the form tears down then exits early in
    ''' tabpDetails_Leave.
    ''' </summary>
    Private Sub Trx_AuditAdjustment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' Sets field lengths, builds the grids and lookups and resets the fields before checking view
    ''' rights. If the check fails, Close runs while the form is still loading.
    ''' </summary>
    Private Sub Trx_AuditAdjustment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim bln_ValidateValue As Boolean
            With pclsAuditAdjustment
                .gf_SetMaxlength(Me, "Trx_AuditAdjustment_Main", Nothing)

                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                               Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
                ClearForm()

                ' Set after the controls are filled, so that change events raised while filling
                ' them (for example by the date picker) do not leave a fresh form flagged as
                ' edited.
                mblnDirty = clsData.Modified.Unmodified
                ' Line entry stays locked until the entity or the investing-company lookup has
                ' text; their TextChanged handlers unlock it.
                dgvDetails.Enabled = False

                'To validate user right to access this form
                bln_ValidateValue = clsData.gf_ValidateAllowViewForm("PreTBAdjJr", clsData.UserGroupId, False)
                If bln_ValidateValue = False Then
                    Me.Close()
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Control Event"

    ''' <summary>
    ''' Hides the key columns of the period lookup and shows only the readable period column.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                     Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Period_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
            .Columns.Item("FiscalPeriod").Width = 105
        End With
    End Sub

    'To make sure user select only Group or Entity
    'From looup control
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
        Handles cboInvestingCo.DataCompleteBinding
        ' This lookup lists groups, so it uses the group layout, which has no SubGroup_Code column
        ' to hide.
        cboGroupDetailDataBinding(Me.cboInvestingCo)
    End Sub
    ''' <summary>
    ''' The two lookups are mutually exclusive. Typing here clears cboEntity, which raises
    ''' cboEntity_TextChanged with empty text. That handler enables this lookup and locks the grid.
    ''' Execution then returns here, and the Else branch unlocks the grid and disables cboEntity.
    ''' The final state therefore comes from this handler.
    ''' </summary>
    Public Overridable Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles cboInvestingCo.TextChanged
        'Enable or Disable control
        If Me.cboInvestingCo.Text > "" Then Me.cboEntity.Text = ""
        ' The comparison above is a string comparison, true for any non-empty text. This check
        ' trims, so text made only of spaces still counts as empty here.
        If Me.cboInvestingCo.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            Me.dgvDetails.Enabled = False
        Else
            Me.dgvDetails.Enabled = True
            Me.cboEntity.Enabled = False
        End If
        mblnDirty = clsData.Modified.Modified

    End Sub
    ''' <summary>
    ''' Narrows the entity lookup to the chosen investing company once the user moves off it.
    ''' </summary>
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        pclsAuditAdjustment.gf_FilterEntity(Me.cboEntity, Me.cboInvestingCo)
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(Me.cboEntity)

    End Sub
    ''' <summary>
    ''' Both layouts index columns by name, and DataGridView column lookup throws if a name is
    ''' missing, so the bound data must contain these columns.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("SubGroup_Code").Visible = False
            .Columns.Item("Description").HeaderText = "Subsidiary"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Group layout: like the entity layout but with no SubGroup_Code column.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("Description").HeaderText = "Group"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    'To make sure user select only Group or Entity

    'From looup control
    Public Overridable Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        'Enable or Disable control
        If Me.cboEntity.Text > "" Then Me.cboInvestingCo.Text = ""
        ' Mirror of cboInvestingCo_TextChanged: any text here clears and disables the
        ' investing-company lookup and unlocks the grid.
        If Me.cboEntity.Text.Trim = "" Then
            Me.dgvDetails.Enabled = False
            Me.cboInvestingCo.Enabled = True

        Else
            Me.dgvDetails.Enabled = True
            Me.cboInvestingCo.Enabled = False
        End If
        mblnDirty = clsData.Modified.Modified

    End Sub


    ''' <summary>
    ''' The aggregate lookup follows chkIsGroup, so its column layout has to match whichever list
    ''' chkIsGroup_CheckedChanged loaded.
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                            Handles cboAggregate.DataCompleteBinding
        If chkIsGroup.Checked = True Then
            cboGroupDetailDataBinding(Me.cboAggregate)
        Else
            cboEntityDetailDataBinding(Me.cboAggregate)
        End If
    End Sub

    ''' <summary>
    ''' Before a cell is edited, gf_AuditAdjDatagridLookupColumn sets up that column's lookup,
    ''' filtered by the chosen entity or group and by the document date.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
                Handles dgvDetails.CellBeginEdit
        Dim sFiscalDate As String
        Try
            ' When no cell is selected the edit is cancelled, because the column index needed for
            ' the lookup set-up is unknown.
            If Me.dgvDetails.SelectedCells.Count > 0 Then
                'To retrive fiscal date
                sFiscalDate = Me.dtpDate.Value.ToString("dd MMM yyyy")
                'check user select which datagrid columns
                'To decide which filtering criteria to be valid
                pclsAuditAdjustment.gf_AuditAdjDatagridLookupColumn( _
                            Me.dgvDetails, Me.dgvDetails.SelectedCells.Item(0).ColumnIndex, _
                            Me.cboEntity, Me.cboInvestingCo, False, sFiscalDate)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Works only from SelectedCells(0) and never reads e. gf_LoadWizardResult relies on this,
    ''' since it calls this handler with Nothing for e.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles dgvDetails.CellEndEdit
        ' For each edit: clear the cell's error, reformat amounts, recompute the totals, fill in
        ' the account descriptions, and fetch default values when an account column changed.
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            Me.dgvDetails.SelectedCells.Item(0).ErrorText = ""
            ' Columns 2 and 3 hold debit and credit, the columns the wizard loader writes Debit
            ' and Credit into.
            If Me.dgvDetails.SelectedCells.Item(0).ColumnIndex = 2 Or _
                Me.dgvDetails.SelectedCells.Item(0).ColumnIndex = 3 Then
                Dim dblTempNumber As Double
                dblTempNumber = clsExtended.IsDBNumberNull(Me.dgvDetails.Rows(Me.dgvDetails.SelectedCells.Item(0).RowIndex).Cells(Me.dgvDetails.SelectedCells.Item(0).ColumnIndex).Value)
                ' "N0" adds group separators and rounds to whole units, so 1234567 shows as
                ' "1,234,567" and 12.4 shows as "12".
                Me.dgvDetails.Rows(Me.dgvDetails.SelectedCells.Item(0).RowIndex).Cells(Me.dgvDetails.SelectedCells.Item(0).ColumnIndex).Value = dblTempNumber.ToString("N0")

            End If
            'to update total credit and debit
            pclsJournalEntry.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)
            'When user Choose AccCode, system will display Acc Desc and Sub Acc Desc
            pclsAuditAdjustment.gf_AuditAdjGetChartOfAccDesc(Me.dgvDetails, Me.dgvDetails.SelectedCells.Item(0).ColumnIndex, False)
            'When user placed cursor in Date Or AdjName field and user choose AccCod, system continue retrieve next filled
            'datagrid columns and mark user default Cust, Loc, Asset 'N.A'
            If Me.dgvDetails.SelectedCells.Item(0).ColumnIndex = 0 Or Me.dgvDetails.SelectedCells.Item(0).ColumnIndex = 1 Then
                ' The entity code comes from the investing company when it has one, otherwise from
                ' cboEntity. The row's column-0 Tag is passed along with it.
                pclsAuditAdjustment.AuditAdjRetrieveDefaultCustLocAssetBusiness( _
                    IIf(Me.cboInvestingCo.Text("Fin_Entity_Main_Code") <> "", _
                    Me.cboInvestingCo.Text("Fin_Entity_Main_Code"), Me.cboEntity.Text("Fin_Entity_Main_Code")), _
                    Me.dgvDetails, Me.dgvDetails.Rows(Me.dgvDetails.SelectedCells.Item(0).RowIndex).Cells(0).Tag)
            End If
        End If

    End Sub


    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles dgvDetails.CellLeave

        ' Leaving a cell, even without editing it, reruns the end-edit logic, so formatting and
        ' totals stay current.
        dgvDetails_CellEndEdit(sender, e)

    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles dgvDetails.CellValueChanged
        ' Any change to a grid value counts as an unsaved edit.
        mblnDirty = clsData.Modified.Modified
    End Sub

#End Region

#Region " Tool Bar "

    ''' <summary>
    ''' Starts a new entry: full reset in the standard order, then focus on the entity lookup of the
    ''' details tab.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsAuditAdjustment
            .gf_ClearForm(Me)
            ClearForm()
            'Initialize Default datagrid information
            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                              Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
        End With
        Me.cboEntity.Focus()
        ' Set after the reset so change events fired while filling the controls do not count as
        ' edits.
        mblnDirty = clsData.Modified.Unmodified
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Opens the current summary row. With an empty summary the handler does nothing, because
    ''' CurrentRow has no row to read.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        'Retrieve selected record
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells(0).Value
        sNextFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_NextAuditAdjustmentCode").Value

        RetrieveFormData()

        tabInfomation.SelectTab("tabpDetails")
        Me.cboEntity.Focus()
        ' Delete stays possible only while a saved record is loaded.
        iDeleteDirty = 1    'enable delete icon
        ' RetrieveFormData fills the controls and fires their change handlers, so the form is
        ' marked clean afterwards.
        mblnDirty = clsData.Modified.Unmodified
    End Sub

    'Clear data
    Private Sub ClearForm()
        ' Drops the record codes so the form no longer points to a loaded record. Also zeroes the
        ' totals and restores the checkbox defaults. Unchecking chkIsGroup raises its
        ' CheckedChanged only if it was checked.
        sFinCode = ""
        sNextFinCode = ""
        Me.txtTotalDebit.Text = 0
        Me.txtTotalCredit.Text = 0
        Me.chkIncludeSegment.Checked = True
        Me.chkIsGroup.Checked = False
        pclsAuditAdjustment.gf_RetrieveRecord(Me.dtpDate)
    End Sub

#Region "Delete"
    ''' <summary>
    ''' Four checks must pass in turn: user rights, the confirmation from gf_DeleteTrans,
    ''' gf_ValidateYLRecord on the code and date, and the delete itself. If any one fails, the form
    ''' is left exactly as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim iValue As Integer
        With pclsAuditAdjustment
            If .gf_ValidateUserSecurities("PreTBAdjJr", False) Then
                iValue = clsData.gf_DeleteTrans(iDeleteDirty)
                If iValue = DialogResult.Yes Then
                    If .gf_ValidateYLRecord(Me.ErrorProvider, Me.sFinCode, True, Me.dtpDate) Then
                        If .gf_AuditAdjDeleteRecord(Me.sFinCode, True, False, True, Me.sNextFinCode, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                        Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
                            mblnDirty = clsData.Modified.Unmodified
                            iDeleteDirty = 0
                            Me.cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Checks rights, then validates. It starts BackgroundProcessBar on its own thread to show
    ''' progress while gf_SaveRecord runs on the UI thread. The form closes only when the save
    ''' returns True.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim oThreadCall As System.Threading.Thread
        With pclsAuditAdjustment
            'To validate user right to process this form
            If .gf_ValidateUserSecurities("PreTBAdjJr", True) Then
                If .gf_Validate(Me.ErrorProvider, Me.sFinCode, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, _
                             Me.txtJournalNo, Me.dtpDate, Me.chkAutomation) Then
                    ' Create a new instance of the thread object.
                    Me.Cursor = Cursors.WaitCursor
                    oThreadCall = Nothing
                    oThreadCall = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                    ' Set the Priority property.
                    oThreadCall.Priority = System.Threading.ThreadPriority.Highest
                    ' A background thread does not keep the process running once the form and the
                    ' application exit.
                    oThreadCall.IsBackground = True
                    oThreadCall.Start()

                    If .gf_SaveRecord(Me.sFinCode, Me.sNextFinCode, Me.dgvDetails, Me.cboEntity, _
                                            Me.cboInvestingCo, Me.dtpDate, Me.txtRemarks, Me.txtJournalNo, Me.txtAggregate, _
                                            Me.chkAutomation, Me.chkReminder, Me.Name) = True Then
                        ' Marked clean before Close, so later checks of mblnDirty do not see
                        ' pending edits.
                        mblnDirty = clsData.Modified.Unmodified
                        Me.dgvDetails.Enabled = False
                        Me.Close()
                    End If
                    ' Runs whether or not the save succeeded. It restores the cursor and stops the
                    ' loading indicator, and the DoEvents calls let the UI repaint.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    'This form allow only save shd
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim oThreadCall As System.Threading.Thread
        ' Same flow as Save & Close, but a successful save resets the form for the next entry
        ' instead of closing it. On an exception, the catch block restores the cursor, stops the
        ' indicator when SplashFrom exists, and reports the error.
        Try
            With pclsAuditAdjustment
                'To validate user right to process this form
                If .gf_ValidateUserSecurities("PreTBAdjJr", True) Then
                    If .gf_Validate(Me.ErrorProvider, Me.sFinCode, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, _
                         Me.txtJournalNo, Me.dtpDate, Me.chkAutomation) Then
                        ' Create a new instance of the thread object.
                        Me.Cursor = Cursors.WaitCursor
                        oThreadCall = Nothing
                        oThreadCall = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        ' Set the Priority property.
                        oThreadCall.Priority = System.Threading.ThreadPriority.Highest
                        oThreadCall.IsBackground = True
                        oThreadCall.Start()

                        If .gf_SaveRecord(Me.sFinCode, Me.sNextFinCode, Me.dgvDetails, Me.cboEntity, _
                                            Me.cboInvestingCo, Me.dtpDate, Me.txtRemarks, Me.txtJournalNo, Me.txtAggregate, _
                                            Me.chkAutomation, Me.chkReminder, Me.Name) = True Then

                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                        Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
                            Me.cboEntity.Focus()
                            mblnDirty = clsData.Modified.Unmodified
                            tabInfomation.SelectTab("tabpDetails")

                        End If
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

#Region "Close"
    ''' <summary>
    ''' iClickTime is held at 1 during the prompt so that tab Leave events raised by saving or
    ''' closing skip their own prompt. Yes saves and closes, No discards by marking the form clean,
    ''' and any other answer changes nothing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.Unmodified
        End If
        iClickTime = 0


    End Sub
#End Region

#Region "Navigation"
    ''' <summary>
    ''' When gf_NavigateRecord returns Yes, the record must be checked, validated and saved before
    ''' the move. If any of those steps fails, the form stays on the current record. Any other
    ''' answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsAuditAdjustment
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities("PreTBAdjJr", True) Then
                    If .gf_Validate(Me.ErrorProvider, Me.sFinCode, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, _
                         Me.txtJournalNo, Me.dtpDate, Me.chkAutomation) Then
                        If .gf_SaveRecord(Me.sFinCode, Me.sNextFinCode, Me.dgvDetails, Me.cboEntity, _
                                        Me.cboInvestingCo, Me.dtpDate, Me.txtRemarks, Me.txtJournalNo, Me.txtAggregate, _
                                        Me.chkAutomation, Me.chkReminder, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                        Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)

                            Me.cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            ' The reset above leaves iCurRow as it was, so the move still starts
                            ' from the row that was being edited.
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
    ''' Mirror of the Up handler, moving one row down.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsAuditAdjustment
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities("PreTBAdjJr", True) Then
                    If .gf_Validate(Me.ErrorProvider, Me.sFinCode, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, _
                      Me.txtJournalNo, Me.dtpDate, Me.chkAutomation) Then
                        If .gf_SaveRecord(Me.sFinCode, Me.sNextFinCode, Me.dgvDetails, Me.cboEntity, _
                                       Me.cboInvestingCo, Me.dtpDate, Me.txtRemarks, Me.txtJournalNo, Me.txtAggregate, _
                                       Me.chkAutomation, Me.chkReminder, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                       Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)

                            Me.cboEntity.Focus()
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

#End Region

#Region "Recurring"
    ''' <summary>
    ''' Opens the template form in pick mode with an empty code. If the dialog comes back with a
    ''' code, the form is reset and filled from that template.
    ''' </summary>
    Private Sub tlbBsForm_UseRecurringMenuItem_Click() Handles tlbBsForm.UseRecurringMenuItem_Click
        Dim frmRecurring As Trx_AuditAdjustment_Template
        If clsData.gf_ValidateAllowProcessForm("PreTBAdjJr", clsData.UserGroupId) Then
            frmRecurring = New Trx_AuditAdjustment_Template
            With frmRecurring
                .blnUseRecuring = True
                .sUseRecuringFinTemplateCode = ""
                .ShowDialog()
                ' An empty code after the dialog closes means no template was picked, and the form
                ' keeps its contents.
                If .sUseRecuringFinTemplateCode <> "" Then
                    pclsAuditAdjustment.gf_ClearForm(Me)
                    ClearForm()
                    pclsAuditAdjustment.gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                                         Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)

                    ' This overload fills the lookups, the aggregate fields, the lines and the
                    ' remarks from the template. The date and the journal number keep their reset
                    ' values.
                    pclsAuditAdjustment.gf_RetrieveRecord( _
                            .sUseRecuringFinTemplateCode, Me.cboInvestingCo, Me.cboEntity, _
                            Me.txtAggregate, Me.dgvDetails, Me.cboAggregate, Me.chkIsGroup, Me.txtRemarks)

                    'To retrieve total debit credit
                    pclsJournalEntry.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)
                    Me.cboEntity.Focus()
                    ' Marked Modified because the template lines are not yet saved as a journal,
                    ' so closing or navigating will prompt.
                    mblnDirty = clsData.Modified.Modified
                    .Close()
                End If

            End With
        End If

    End Sub

    'To save generic template information
    Private Sub tlbBsForm_SaveRecurringMenuItem_Click() Handles tlbBsForm.SaveRecurringMenuItem_Click
        ' The lines are validated before the save dialog opens. The dialog receives the live
        ' controls rather than copies of their values.
        If pclsAuditAdjustmentTemplate.gf_Validate(Me.ErrorProvider, Me.cboInvestingCo, Me.cboEntity, Me.txtTotalDebit, _
                                               Me.txtTotalCredit, Me.dgvDetails) = True Then
            Dim frmSaveRecurring As New Trx_AuditAdjustment_SaveRecurring(Me.cboInvestingCo, Me.cboEntity, _
                                                                          Me.txtAggregate, Me.cboAggregate, _
                                                                          Me.chkIsGroup, Me.dgvDetails, Me.txtRemarks)
            With frmSaveRecurring
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the template form without pick mode, and nothing is read back afterwards.
    ''' </summary>
    Private Sub tlbBsForm_EditRecurringMenuItem_Click() Handles tlbBsForm.EditRecurringMenuItem_Click
        Dim frmRecurring As New Trx_AuditAdjustment_Template
        frmRecurring.ShowDialog()
    End Sub
#End Region

#Region "Search Function Subfunction"
    'to send values to Search form when user click up navigation icon

    Private Sub NavigateUp()
        Try
            ' Row 0 has no row above it, so the call does nothing there. From iCurRow 3 it loads
            ' row 2 and sets iCurRow to 2.
            If iCurRow > 0 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                sNextFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_NextAuditAdjustmentCode").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.Unmodified
                ' RetrieveFormData handles its own exceptions, so this step still runs when
                ' loading failed.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    'to send values to Search form when user click down navigation icon
    Private Sub NavigateDown()
        Try
            ' With 5 summary rows the last index is 4, so at row 4 the call does nothing. From row
            ' 2 it loads row 3.
            If iCurRow < (Me.dgvSummary.dgvData.Rows.Count - 1) Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                sNextFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_NextAuditAdjustmentCode").Value
                RetrieveFormData()
                mblnDirty = clsData.Modified.Unmodified
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
#End Region

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: returning to it resets the form, clears error marks and
        ' turns delete off. Any other tab only moves focus.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsAuditAdjustment
                'Initialize Default datagrid information
                .gf_ClearForm(Me)
                ClearForm()
                'Initialize Default datagrid information
                .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                  Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
            End With
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.Unmodified
            iDeleteDirty = 0
        Else
            Me.cboEntity.Focus()
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' Error marks are cleared before the iClickTime check, so they go away even while the form
        ' is closing.
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        With pclsAuditAdjustment
            ' Yes saves through Save & New, which also resets the form when the save succeeds. Any
            ' other answer discards the edits and resets.
            Select Case clsData.gf_CloseForm(mblnDirty)
                Case Windows.Forms.DialogResult.Yes
                    tlbBsForm_ToolBarbtnSaveNNew_Click()

                Case Else
                    'Initialize Default datagrid information
                    .gf_ClearForm(Me)
                    ClearForm()
                    .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                                Me.txtJournalNo, Me.cboPeriod, Me.cboAggregate)
                    mblnDirty = clsData.Modified.Unmodified
                    iDeleteDirty = 0
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Loads the record named by sFinCode and sNextFinCode into every control. Totals are
    ''' recomputed only when the retrieval returns True. Exceptions are reported and not rethrown,
    ''' so callers carry on.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsAuditAdjustment
                If .gf_RetrieveRecord(Me.sFinCode, Me.sNextFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, _
                               Me.dtpDate, Me.txtRemarks, Me.txtJournalNo, Me.dgvSummary, Me.cboPeriod, Me.txtAggregate, _
                               Me.cboAggregate, Me.chkIsGroup, _
                               Me.chkReminder, Me.chkAutomation) Then
                    'retrieve total debit & total credit
                    pclsJournalEntry.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#Region "Support Function Subfunction"

    ''' <summary>
    ''' One handler for all header fields: any edit marks the form modified and clears the
    ''' validation marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJournalNo.TextChanged, _
                                    txtRemarks.TextChanged, dtpDate.ValueChanged, txtAggregate.TextChanged

        mblnDirty = clsData.Modified.Modified
        ErrorProvider.Clear()

    End Sub

    ''' <summary>
    ''' Switching between group and entity mode clears the aggregate choice and reloads its list.
    ''' Its DataCompleteBinding then picks the matching column layout.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        Me.cboAggregate.Text = ""
        pclsAuditAdjustment.gf_IntializeForm(Me.chkIsGroup, Me.cboAggregate)
    End Sub
    'to populate data to datagrid from wizard
    'adjjrdgvdetails --> journal datagrid
    Public Function gf_LoadWizardResult(ByRef dgResult As FMerge_DataGridViewEntry, _
                                         ByRef cboWizardEntity As FMerge_LookUp, _
                                         ByRef cboWizardGroup As FMerge_LookUp, _
                                         ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                         Optional ByRef sAggregateCode As String = "", _
                                         Optional ByRef blnChkIsGroup As Boolean = False, _
                                         Optional ByRef blnChkSegment As Boolean = False, _
                                         Optional ByRef blnChkReminder As Boolean = False, _
                                         Optional ByRef blnShow As Boolean = True, _
                                         Optional ByRef sRemark As String = "", _
                                         Optional ByRef sJournalNo As String = "") As Boolean

        ' Fills the form from a result grid. It shows or hides the form, resets it as a new entry,
        ' then copies flags, remarks, date and codes from the parameters.
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If
            'Initialize default data value(Retrive data from fill datagrid entity)
            Me.dgvSummary_labelAdd()

            Me.chkIsGroup.Checked = blnChkIsGroup
            Me.chkSegment.Checked = blnChkSegment
            Me.chkReminder.Checked = blnChkReminder

            Me.txtRemarks.Text = sRemark
            ' An empty journal number keeps the value set during the reset.
            If sJournalNo <> "" Then Me.txtJournalNo.Text = sJournalNo

            Me.cboInvestingCo.Text = ""

            ' The wizard's group code goes into cboEntity and the wizard's entity code into
            ' cboAggregate.
            Me.cboEntity.ReturnID(clsExtended.IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Me.cboAggregate.ReturnID(clsExtended.IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Me.dtpDate.Value = dtpWizardDate.Value
            Me.txtAggregate.Text = sAggregateCode

            'Initialize default information
            Me.dgvDetails.Rows.Clear()

            Dim iRowNo As Integer
            Dim cellResult As System.Windows.Forms.DataGridViewCell
            Dim drNewRow As DataGridViewRow
            ' An empty result grid skips the loop and leaves no lines. Otherwise each result row
            ' becomes one line, with its code and description values and Tags copied into columns
            ' 0 and 1.
            For iRowNo = 0 To dgResult.RowCount - 1
                Me.dgvDetails.Rows.Add(1)
                drNewRow = Me.dgvDetails.Rows(iRowNo)

                drNewRow.Cells(0).Tag = dgResult.Rows(iRowNo).Cells("COA_Code").Tag
                drNewRow.Cells(0).Value = dgResult.Rows(iRowNo).Cells("COA_Code").Value
                drNewRow.Cells(1).Tag = dgResult.Rows(iRowNo).Cells("Description").Tag
                drNewRow.Cells(1).Value = dgResult.Rows(iRowNo).Cells("Description").Value
                'retrieve COA divison ID
                Me.dgvDetails.Columns.Item(0).Selected = True
                ' Selecting column 0 and the new row builds the selection that
                ' dgvDetails_CellEndEdit reads. That handler gets Nothing for its event arguments
                ' and works only from SelectedCells.
                Me.dgvDetails.Rows(iRowNo).Selected = True
                dgvDetails_CellEndEdit(Me.dgvDetails, Nothing)
                ' Amounts are written after the end-edit call, so the totals it computed miss this
                ' row. The call after the loop brings them up to date.
                cellResult = drNewRow.Cells(2)
                cellResult.Value = clsExtended.FormatNumber(dgResult.Rows(iRowNo).Cells("Debit").Value, False)
                cellResult = drNewRow.Cells(3)
                cellResult.Value = clsExtended.FormatNumber(dgResult.Rows(iRowNo).Cells("Credit").Value, False)
            Next

            'to update total debit and credit
            pclsJournalEntry.gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.txtDiff)

            ' Returns True only after every row has loaded. After an exception it returns the
            ' default False.
            gf_LoadWizardResult = True
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region
End Class
