' Edits one adjustment journal entry: a header naming either a subsidiary or a group, a date, a
' journal number, remarks and an aggregate lookup, plus a detail grid of account lines with debit
' and credit amounts, beside a summary grid of saved entries. Record work (initialising lookups,
' validation, save, delete, retrieve) goes to the clsTrxSOPLInvtAdj instance, while
' clsJournalEntry totals the grid and looks up account descriptions. Shared fields carry the open
' record's code, its summary row, the dirty state and a loading flag. Nearly every reset runs
' gf_ClearForm, then ClearForm, then gf_IntializeForm with bIsLoadForm held True, and only then
' marks the form unchanged. A wizard fills the form through gf_LoadRJEResult and saves it through
' gf_LoadWizardResultBatch.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class Trx_SOPLInvtAdj
    Inherits DrateTix.bsForm

#Region "Properties"
    Private pclsTrxSOPLInvtAdj As New clsTrxSOPLInvtAdj
    Private pclsJournal As New clsJournalEntry
    Private pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Used only by the wizard loader, to look up business segment and customer location or asset
    ''' values for each copied row.
    ''' </summary>
    Private pclsTrxReversalJournalReminder As New clsTrxReversalJournalReminder
    ''' <summary>
    ''' Code of the record being edited; empty means a new record, and validation then receives 0 in
    ''' its place.
    ''' </summary>
    Private sFinCode As String
    Private mblnDirty As Modified
    ''' <summary>
    ''' Index of the open record in the summary grid, set on double-click and moved by NavigateUp
    ''' and NavigateDown.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Passed to validation, save and the delete check to mark fields; cleared whenever header data
    ''' changes or the details tab is left.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' True while code fills the grids, so CellValueChanged doesn't flag account cells as user
    ''' edits; it starts True and Load sets it False once the first initialisation is done.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged when an account code or description cell gets a value, and cleared
    ''' by CellEndEdit once the description lookup has run, so the lookup happens once per change.
    ''' </summary>
    Public bCellIsChange As Boolean = False
    Private blnSaveSucess As Boolean
    ''' <summary>
    ''' Set to 1 during the Close button prompt and after the form closes, which makes
    ''' tabpDetails_Leave skip its own save prompt.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' 1 when a saved record is loaded and 0 for a new one; passed to gf_DeleteTrans when the
    ''' delete is confirmed.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Summary filter text remembered when leaving the summary tab and reapplied when it is
    ''' selected again.
    ''' </summary>
    Private lFilter As String
    Private dtTable As DataTable
#End Region

#Region "Other Methods"
    ''' <summary>
    ''' Leave events raised while the form tears down then skip the save prompt in
    ''' tabpDetails_Leave.
    ''' </summary>
    Private Sub Trx_SOPLInvtAdj_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 1
    End Sub

    ''' <summary>
    ''' Sets field lengths, builds the lookups and grids, then clears the header; the detail grid
    ''' stays disabled until a subsidiary or group is chosen. The catch also drops bIsLoadForm, so
    ''' later cell edits are still tracked.
    ''' </summary>
    Private Sub Trx_SOPLInvtAdj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '============================================================================================================
        Try
            With pclsTrxSOPLInvtAdj
                Call .gf_SetMaxlength(Me, "Trx_SOPLInvtAdj_Main", Nothing)
                Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                Call ClearForm()
                mblnDirty = Modified.NoChanged
                dgvDetails.Enabled = False
                bIsLoadForm = False
            End With

        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Three gates run in order: view permission, the opening-year check and the transaction year
    ''' type. Closing inside validateOpeningYear doesn't return from here, so the yearly check still
    ''' runs afterwards.
    ''' </summary>
    Private Sub Trx_SOPLInvtAdj_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '=====================================================================================================
        If Not clsData.gf_ValidateAllowViewForm("SOPLInvAdjTrans", clsData.UserGroupId, False) Then
            Me.Close()
            Exit Sub
        End If
        validateOpeningYear()

        ' With a yearly transaction type this form can't be used; the message has only an OK
        ' button, so pressing OK closes the form.
        If clsData.TransactionYearType = "Year" Then
            Dim msg As String = ""
            msg = clsError.resourcesError.GetString("TransactionYearlyNotAllowTrans")
            Dim result As DialogResult = MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

            If result = DialogResult.OK Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any error in the opening-year check is swallowed, leaving the form open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Try
            Dim blnValidate As Boolean = False
            Dim msg As String = ""

            blnValidate = pclsCommonUseCode.gf_checkOpeningYear
            If blnValidate = True Then
                msg = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                Dim result As DialogResult = MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If result = DialogResult.OK Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the period description stays visible in the period drop-down; the code and row number
    ''' columns are hidden.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        '=========================================================================================================================================================
        With cboPeriod.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        '=================================================================================================================================================================
        cboGroupDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' The group and subsidiary lookups exclude each other. Typing "G" here clears cboEntity, whose
    ''' own handler then sees empty text, disables the grid and enables this lookup; control then
    ''' returns here, and the trimmed "G" re-enables the grid and disables cboEntity, so this
    ''' handler sets the final state. Whitespace-only text still clears the other lookup but leaves
    ''' the grid disabled.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        '======================================================================================================================================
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
        mblnDirty = Modified.Changed
    End Sub

    ''' <summary>
    ''' Passes both lookups to gf_FilterEntity once the group lookup loses focus.
    ''' </summary>
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        ' 11/7/08
        Call pclsTrxSOPLInvtAdj.gf_FilterEntity(cboEntity, cboInvestingCo)
        ' 11/7/08
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        '===============================================================================================================================================================
        cboEntityDetailDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Shared by the subsidiary and aggregate lookups: code columns are hidden and Description is
    ''' shown as "Subsidiary".
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        '======================================================================================
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Layout for the group and aggregate lookups; unlike the subsidiary layout it hides only the
    ''' entity code column.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        '=======================================================================================
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Mirror of cboInvestingCo_TextChanged: a non-empty subsidiary clears and disables the group
    ''' lookup and enables the grid.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        '======================================================================================================================================       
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
        mblnDirty = Modified.Changed
    End Sub

    ''' <summary>
    ''' The aggregate lookup's columns follow chkIsGroup, so the layout must match whichever list
    ''' chkIsGroup_CheckedChanged loaded.
    ''' </summary>
    Private Sub cboAggregate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAggregate.DataCompleteBinding
        ' 27/3/08
        If chkIsGroup.Checked = True Then
            cboGroupDetailDataBinding(cboAggregate)
        Else
            cboEntityDetailDataBinding(cboAggregate)
        End If
    End Sub

    ''' <summary>
    ''' With no selected cell the edit is cancelled; otherwise gf_DatagridLookupColumn receives the
    ''' selected column and both header lookups. An exception is shown in a message box and doesn't
    ''' cancel the edit.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        '========================================================================================================================================================
        Try
            If dgvDetails.SelectedCells.Count > 0 Then
                ' 2014-02-27
                pclsTrxSOPLInvtAdj.gf_DatagridLookupColumn(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, cboEntity, cboInvestingCo)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also run from CellLeave and, with e as Nothing, from gf_LoadWizardSegmentDetail; the e check
    ''' lets that call skip amount formatting yet still refresh totals and the account lookup.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        '=============================================================================================================================================
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = ""

            If e IsNot Nothing AndAlso e.RowIndex > -1 Then
                ' Columns 2 and 3 hold debit and credit; the value is read as a number and
                ' rewritten with "N0", so 1234.56 becomes "1,235" (no decimals, group separators
                ' per current culture).
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    Dim dblValue As Double
                    With dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex)
                        dblValue = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Value = dblValue.ToString("N0")
                    End With
                End If
            End If
            ' Totals and difference are recomputed on every end of edit, even when nothing
            ' changed.
            With pclsJournal
                .gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
            End With
            ' 8/9/2008
            If dgvDetails.SelectedCells(0).ColumnIndex = 0 Or dgvDetails.SelectedCells(0).ColumnIndex = 1 Then
                If bCellIsChange = True Then
                    With pclsJournal
                        .gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)
                        .RetrieveDefaultCustLocAssetBusiness(IIf(cboInvestingCo.Text("FIn_Entity_Main_Code") <> "", cboInvestingCo.Text("FIn_Entity_Main_Code"), cboEntity.Text("FIn_Entity_Main_Code")), dgvDetails, dgvDetails.Rows(dgvDetails.SelectedCells(0).RowIndex).Cells(0).Tag)
                    End With
                    bCellIsChange = False
                End If
            ElseIf dgvDetails.SelectedCells(0).ColumnIndex = 4 Or dgvDetails.SelectedCells(0).ColumnIndex = 5 Or dgvDetails.SelectedCells(0).ColumnIndex = 6 Then
                pclsJournal.gf_GetChartOfAccDesc(dgvDetails, dgvDetails.SelectedCells(0).ColumnIndex, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Running the end-edit logic on leave refreshes totals and lookups even when the user moves
    ''' away without committing an edit.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        '============================================================================================================================================
        Call dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Every change marks the form dirty, including changes made while loading, which is why
    ''' loaders reset mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        '=============================================================================================================================================================
        mblnDirty = Modified.Changed
        With dgvDetails
            If bIsLoadForm = False Then
                If .SelectedCells(0).ColumnIndex = 0 Or .SelectedCells(0).ColumnIndex = 1 Then
                    ' An emptied account cell doesn't set the flag, so no lookup runs for it.
                    If .SelectedCells(0).Value <> "" Or .SelectedCells(0).Value <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets to a blank new record: sFinCode is cleared by ClearForm, and the form is marked
    ''' unchanged only after initialisation, whose grid changes would otherwise leave it dirty.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        '==============================================================
        With pclsTrxSOPLInvtAdj
            Call .gf_ClearForm(Me)
            Call ClearForm()
            bIsLoadForm = True
            Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
            bIsLoadForm = False

        End With
        cboInvestingCo.Focus()
        mblnDirty = Modified.NoChanged
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' The first summary column holds the record code; the row index and current filter are kept
    ''' for navigation and for reapplying the filter later.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        '=============================================================================
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        bIsLoadForm = True
        Call RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboInvestingCo.Focus()
        ' Marks the form as holding a saved record, which gf_DeleteTrans receives on delete.
        iDeleteDirty = 1
        mblnDirty = Modified.NoChanged
    End Sub

    ''' <summary>
    ''' Local part of every reset. Unchecking chkIsGroup raises its CheckedChanged handler when it
    ''' was checked, which also clears the aggregate lookup; both header lookups are re-enabled so
    ''' either can be chosen.
    ''' </summary>
    Private Sub ClearForm()
        '================
        sFinCode = ""
        txtTotalDebit.Text = 0
        txtTotalCredit.Text = 0
        chkIsGroup.Checked = False
        pclsJournal.gf_RetrieveRecord(dtpDate)
        ' 050421 
        cboEntity.Enabled = True
        cboInvestingCo.Enabled = True
        ' 050421
    End Sub

    ''' <summary>
    ''' Four gates in order: permission, user confirmation, gf_ValidateYLRecord on the code and
    ''' date, then the delete itself. Only a successful delete resets the form to a new record with
    ''' iDeleteDirty 0.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        '=========================================================================================
        With pclsTrxSOPLInvtAdj
            If .gf_ValidateUserSecurities("SOPLInvAdjTrans", False) Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateYLRecord(ErrorProvider, sFinCode, True, dtpDate) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            Call .gf_ClearForm(Me)
                            Call ClearForm()
                            ' 5/3/08
                            bIsLoadForm = True
                            Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            ' 5/3/08
                            mblnDirty = Modified.NoChanged
                            iDeleteDirty = 0
                            cboInvestingCo.Focus()
                            tabInfomation.SelectTab("tabpDetails")

                        End If
                    End If
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Validation gets 0 as the code when the record is new. A background thread runs
    ''' BackgroundProcessBar during the save, and setting LoadingCircle1.Active to False afterwards
    ''' stops its spinner; as a background thread it can't keep the process alive. Only a successful
    ''' save closes the form, otherwise the entered data stays for correction.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '============================================================================================
        Dim thr As Threading.Thread

        With pclsTrxSOPLInvtAdj
            If .gf_ValidateUserSecurities("SOPLInvAdjTrans", True) Then
                If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, ErrorProvider, txtJournalNo, dtpDate, cboAggregate, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                    Cursor = Cursors.WaitCursor
                    thr = Nothing
                    thr = New Threading.Thread(AddressOf BackgroundProcessBar)
                    thr.Priority = Threading.ThreadPriority.Highest
                    thr.IsBackground = True
                    thr.Start()
                    If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, ErrorProvider, Name) = True Then
                        blnSaveSucess = True
                    Else
                        blnSaveSucess = False
                    End If
                    If blnSaveSucess = True Then
                        mblnDirty = Modified.NoChanged
                        dgvDetails.Enabled = False
                        Me.Close()
                    End If
                    Cursor = Cursors.Default
                    ' DoEvents lets the cursor change and spinner stop repaint before returning.
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same save sequence as Save and Close, but success resets to a blank record instead of
    ''' closing. The catch restores the cursor and stops the spinner so a failed save doesn't leave
    ''' the busy state showing. tabpDetails_Leave also calls this.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        '=========================================================================================
        Dim thr As Threading.Thread

        Try
            With pclsTrxSOPLInvtAdj
                If .gf_ValidateUserSecurities("SOPLInvAdjTrans", True) Then
                    If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, ErrorProvider, txtJournalNo, dtpDate, cboAggregate, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        Cursor = Cursors.WaitCursor
                        thr = Nothing
                        thr = New Threading.Thread(AddressOf BackgroundProcessBar)
                        thr.Priority = Threading.ThreadPriority.Highest
                        thr.IsBackground = True
                        thr.Start()
                        If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, ErrorProvider, Name) = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                        End If
                        If blnSaveSucess = True Then
                            Call .gf_ClearForm(Me)
                            Call ClearForm()
                            iDeleteDirty = 0
                            bIsLoadForm = True
                            Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            cboInvestingCo.Focus()
                            mblnDirty = Modified.NoChanged
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                        Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                        If blnSaveSucess = True Then mblnDirty = Modified.NoChanged
                    End If
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' iClickTime is 1 while the prompt is up so that leaving the details tab doesn't prompt a
    ''' second time. Yes saves and closes; No marks the form unchanged; any other answer leaves the
    ''' dirty state as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        '=================================================================================
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.NoChanged
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' gf_NavigateRecord asks about unsaved changes; Yes saves first and moves only if the save
    ''' succeeded, while any other answer moves without saving. A failed validation or save keeps
    ''' the current record open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        '===========================================================================
        Dim resultDialog As New DialogResult

        With pclsTrxSOPLInvtAdj
            resultDialog = clsData.gf_NavigateRecord(mblnDirty)
            If resultDialog = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("SOPLInvAdjTrans", True) Then
                    If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, ErrorProvider, txtJournalNo, dtpDate, cboAggregate, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, ErrorProvider, Name) = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                        End If
                        If blnSaveSucess = True Then
                            Call .gf_ClearForm(Me)
                            Call ClearForm()
                            bIsLoadForm = True
                            Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            cboInvestingCo.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            Call NavigateUp()
                        End If
                    End If
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as moving up, but towards the next summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        '=============================================================================================
        Dim resultDialog As New DialogResult

        With pclsTrxSOPLInvtAdj
            resultDialog = clsData.gf_NavigateRecord(mblnDirty)
            If resultDialog = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities("SOPLInvAdjTrans", True) Then
                    If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, ErrorProvider, txtJournalNo, dtpDate, cboAggregate, IIf(sFinCode = "", 0, sFinCode), "") = True Then
                        If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, ErrorProvider, Name) = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                        End If
                        If blnSaveSucess = True Then
                            Call .gf_ClearForm(Me)
                            Call ClearForm()
                            bIsLoadForm = True
                            Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            cboInvestingCo.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            Call NavigateDown()
                        End If
                    End If
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the summary row above: with iCurRow 3 it loads row 2's code and iCurRow becomes 2; at
    ''' row 0 nothing happens. Row indexes follow the summary grid as it is currently shown, filter
    ''' included.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                Call pclsTrxSOPLInvtAdj.gf_ClearForm(Me)
                Call ClearForm()
                bIsLoadForm = True
                ' 5/3/08
                Call pclsTrxSOPLInvtAdj.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                ' 5/3/08
                bIsLoadForm = False
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                bIsLoadForm = True
                Call RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = Modified.NoChanged
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the summary row below; with 5 rows and iCurRow 4 the bound 5 - 1 = 4 stops the move.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                Call pclsTrxSOPLInvtAdj.gf_ClearForm(Me)
                Call ClearForm()
                bIsLoadForm = True
                ' 5/3/08
                Call pclsTrxSOPLInvtAdj.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                ' 5/3/08
                bIsLoadForm = False
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                bIsLoadForm = True
                Call RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = Modified.NoChanged
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 is the summary tab. Selecting it discards the edit form here without asking, since
    ''' tabpDetails_Leave has already prompted, and then reapplies the remembered filter.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        '==============================================================================================================
        Dim i As Integer
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxSOPLInvtAdj
                Call .gf_ClearForm(Me)
                Call ClearForm()
                bIsLoadForm = True
                ' 5/3/08
                Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                ' 5/3/08
                bIsLoadForm = False
                ErrorProvider.Clear()
                mblnDirty = Modified.NoChanged
                iDeleteDirty = 0
            End With
            ' An empty filter or the dotted placeholder means no filter is reapplied.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            End If
            ' The summary grid's data source is used as a DataTable.
            dtTable = dgvSummary.dgvData.DataSource
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter

            ' The first and last columns are skipped. Each string column replaces the row filter
            ' in turn; if none qualifies, the period filter from before the loop is put back.
            For i = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(i).DataType.Equals(GetType(System.String)) Then
                    ' Quotes are doubled for the filter expression, and "[", "*" and "%" are
                    ' wrapped in brackets so they match literally in LIKE; "A'B" becomes Like
                    ' '%A''B%'.
                    dtTable.DefaultView.RowFilter = "" + dtTable.Columns(i).ColumnName + " Like '%" + lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") + "%'"
                End If

                ' Only columns with a set maximum length can end the search, and only when the
                ' current filter leaves at least one row.
                If dtTable.Columns(i).MaxLength > 0 Then
                    If dtTable.DefaultView.Count() > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If

            Next
            ' After a full loop i is one past the last index: with 6 columns the loop covers 1 to
            ' 4 and leaves i at 5, so the earlier filter is put back; an Exit For at column 2
            ' leaves i at 2 and keeps the new filter.
            If i > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter


        Else
            ' Moving to the details tab starts unchanged, so only later edits trigger the leave
            ' prompt.
            cboInvestingCo.Focus()
            mblnDirty = Modified.NoChanged

            ' On leaving the summary, its filter text is remembered; the empty placeholder
            ' clears the one remembered before.
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

    ''' <summary>
    ''' Prompts only when the tab strip has focus (a tab was clicked), and not during the Close
    ''' button prompt or after closing. Yes saves through Save and New, which blanks the form on
    ''' success; any other answer discards the edits.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' 050808 validate data
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        If Not tabInfomation.Focused Then
            Exit Sub
        End If
        With pclsTrxSOPLInvtAdj
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                Call tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                Call .gf_ClearForm(Me)
                Call ClearForm()
                bIsLoadForm = True
                ' 5/3/08
                Call .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)
                ' 5/3/08
                bIsLoadForm = False
                mblnDirty = Modified.NoChanged
                iDeleteDirty = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Callers set sFinCode first and hold bIsLoadForm True around this call, then reset mblnDirty,
    ''' since filling the grid raises value-change events.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsTrxSOPLInvtAdj
                ' Totals are computed only when the record was found. Errors are reported,
                ' leaving whatever was already loaded.
                If .gf_RetrieveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, dgvSummary, cboPeriod, txtAggregate, cboAggregate, chkIsGroup) = True Then
                    pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any header edit marks the form dirty and removes validation markers left from the last
    ''' attempt.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged, txtJournalNo.TextChanged, txtRemarks.TextChanged, dtpDate.ValueChanged
        '===============================================================================================================================================================================
        mblnDirty = Modified.Changed
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Entry point for the wizard: shows or hides the form, resets it to a new record, then copies
    ''' header values and result rows. chkIsGroup is set before the aggregate lookup because its
    ''' change handler clears and reloads that lookup. A non-empty sFinJournalCode becomes sFinCode,
    ''' so validation and save receive that code instead of the 0 used for a new record.
    ''' </summary>
    Public Sub gf_LoadRJEResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboWizardEntity As DrateTix.FMerge_LookUp, ByRef cboWizardGroup As DrateTix.FMerge_LookUp, ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String, ByRef sChkIsGroup As Boolean, ByRef blnShow As Boolean, ByRef sRemark As String, ByRef sJournalNo As String, ByRef sFinJournalCode As String)
        '================================================================================================================================================================================================================================================================================================================================================================================================================================
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If
            dgvSummary_labelAdd()
            chkIsGroup.Checked = sChkIsGroup
            txtRemarks.Text = sRemark
            If sJournalNo <> "" Then
                txtJournalNo.Text = sJournalNo
            End If

            If sFinJournalCode <> "" Then
                sFinCode = sFinJournalCode
            End If

            ' With no wizard group, the group lookup is cleared before the subsidiary is set, so
            ' the text-change handlers end with the grid enabled and the group lookup disabled;
            ' the aggregate lookup takes the same entity code.
            If cboWizardGroup.Text.Trim = "" Then
                cboInvestingCo.Text = ""
                cboEntity.ReturnID(clsExtended.IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboAggregate.ReturnID(clsExtended.IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Else
                cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboEntity.Text = ""
                cboAggregate.ReturnID(clsExtended.IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            End If
            dtpDate.Value = dtpWizardDate.Value
            txtAggregate.Text = sAggregateCode
            Dim sRetainEarning As String = ""
            ' 19/3/2010 retained earning ?
            sRetainEarning = clsData.gRetainedEarning
            ' 19/3/2010
            gf_LoadWizardSegmentDetail(dgResult, sRetainEarning)
            ' Row loading runs with bIsLoadForm False, so CellValueChanged may have set the flag;
            ' clearing it keeps the next user edit from repeating a lookup.
            bCellIsChange = False
            With pclsJournal
                .gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each wizard row into the detail grid: account key into the Tag of columns 0 and 1,
    ''' code and description as values, segment keys into the Tags of columns 4 to 6, and debit and
    ''' credit last.
    ''' </summary>
    Private Sub gf_LoadWizardSegmentDetail(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef sRetainEarning As String)
        '=========================================================================================================================================
        dgvDetails.Rows.Clear()
        For itemRow As Integer = 0 To dgResult.RowCount - 1
            dgvDetails.Rows.Add(1)
            With dgvDetails.Rows(itemRow)
                .Cells(0).Tag = dgResult.Rows(itemRow).Cells("Fin_COA_Code").Tag
                .Cells(0).Value = dgResult.Rows(itemRow).Cells("Fin_COA_Code").Value
                .Cells(1).Tag = dgResult.Rows(itemRow).Cells("Fin_COA_Code").Tag
                .Cells(1).Value = dgResult.Rows(itemRow).Cells("Description").Value
                .Cells(4).Tag = clsExtended.IsDBNumberNothing(dgResult.Rows(itemRow).Cells("IndustriesCode").Tag)
                .Cells(5).Tag = clsExtended.IsDBNumberNothing(dgResult.Rows(itemRow).Cells("CustomerLocation").Tag)
                .Cells(6).Tag = clsExtended.IsDBNumberNothing(dgResult.Rows(itemRow).Cells("CustomerAssets").Tag)

                ' Selection is moved to the new row because CellEndEdit reads its row and column
                ' from SelectedCells(0).
                dgvDetails.Columns(0).Selected = True
                dgvDetails.Rows(itemRow).Selected = True

                ' The retained-earnings account goes through the end-edit path, which fetches the
                ' description and default segments; other accounts look up the segment keys the
                ' wizard supplied.
                If .Cells(0).Tag = sRetainEarning Then
                    dgvDetails_CellEndEdit(dgvDetails, Nothing)
                Else
                    With pclsTrxReversalJournalReminder
                        .pf_RetrieveBusinessSegment(dgvDetails.Rows(itemRow).Cells(4).Tag, dgvDetails)
                        .pf_RetrieveCustomerLocationAssets(dgvDetails.Rows(itemRow).Cells(5).Tag, dgvDetails, 5)
                        .pf_RetrieveCustomerLocationAssets(dgvDetails.Rows(itemRow).Cells(6).Tag, dgvDetails, 6)
                    End With
                End If
                ' Amounts are written after the lookups, so totals computed inside CellEndEdit
                ' miss them; gf_LoadRJEResult recomputes totals once all rows are in.
                .Cells(2).Value = clsExtended.FormatNumber(dgResult.Rows(itemRow).Cells("Debit").Value, False)
                .Cells(3).Value = clsExtended.FormatNumber(dgResult.Rows(itemRow).Cells("Credit").Value, False)

            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns "" on success, on a failed validation or permission check, and after an exception;
    ''' only a failed save returns an error message. Validation runs before the permission check
    ''' here, the reverse of the toolbar saves, and its last argument is the current, still empty,
    ''' result.
    ''' </summary>
    Public Function gf_LoadWizardResultBatch() As String
        '==============================================================================
        Dim thr As Threading.Thread
        gf_LoadWizardResultBatch = ""
        Try

            With pclsTrxSOPLInvtAdj
                If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, ErrorProvider, txtJournalNo, dtpDate, cboAggregate, IIf(sFinCode = "", 0, sFinCode), gf_LoadWizardResultBatch) = True Then

                    If .gf_ValidateUserSecurities("SOPLInvAdjTrans", True) Then
                        Cursor = Cursors.WaitCursor
                        thr = Nothing
                        thr = New Threading.Thread(AddressOf BackgroundProcessBar)
                        thr.Priority = Threading.ThreadPriority.Highest
                        thr.IsBackground = True
                        thr.Start()
                        If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, ErrorProvider, Name) = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                            gf_LoadWizardResultBatch = "Error occur while save the SOPL Inventory adjustment entry"
                        End If
                        If blnSaveSucess = True Then
                            mblnDirty = Modified.NoChanged
                            dgvDetails.Enabled = False
                            Me.Close()
                        End If
                        Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_LoadWizardResultBatch = ""
        End Try
    End Function

    ''' <summary>
    ''' Switching between group and subsidiary clears the aggregate choice and reloads its list; the
    ''' new list's columns are then laid out by cboAggregate_DataCompleteBinding.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        cboAggregate.Text = ""
        pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)
    End Sub
#End Region
End Class
