' A data-entry form for additional segmentation transactions, with a summary tab listing saved
' records and a details tab holding one record's debit and credit lines. Every lookup, validation,
' save and delete call goes through the single pclsTrxAdditionalSegmentation instance, and the
' form passes its controls to it. A record is identified by sFinCode and its summary position by
' iCurRow. Loads and resets wrap their work in bIsLoadForm = True so cell events do not flag a
' changed account cell, then set mblnDirty back to No. The common reset runs gf_ClearForm,
' re-checks chkIncludeSegment, calls gf_IntializeForm, then ClearForm.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeControl
Imports VB = Microsoft.VisualBasic
Public Class Trx_AdditionalSegmentation

    ''' <summary>
    ''' The business object behind every lookup, validation, save and delete on this form; it also
    ''' holds pgTransactionYearType, which shapes the detail-period lookup.
    ''' </summary>
    Private pclsTrxAdditionalSegmentation As New FMergeBusiness.clsTrxAdditionalSegmentation
    ''' <summary>
    ''' Unsaved-changes flag passed to gf_CloseForm and gf_NavigateRecord. Text and cell changes set
    ''' it to Yes, and every successful load, save or reset sets it back to No.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set to Yes only after a saved record is loaded (double-click or navigation), and set to No
    ''' after a delete or reset; its value is what gf_DeleteTrans receives.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Index of the loaded record's row in dgvSummary.dgvData; NavigateUp and NavigateDown move
    ''' from it.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' Created per form instance and used here only for its ErrorProvider, so it is disposed
    ''' together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to 1 while the form is closing so tabpDetails_Leave returns at once instead of prompting
    ''' or resetting the form.
    ''' </summary>
    Dim ClickTime As Integer
    ''' <summary>
    ''' Starts True so change events raised while Load initializes controls do not mark an account
    ''' cell as changed; each load or reset later sets it True and back to False.
    ''' </summary>
    Public bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged when column 0 or 1 gets a non-empty value, and cleared by
    ''' CellEndEdit after the account lookups run, so those lookups run once per change even though
    ''' CellLeave also calls CellEndEdit.
    ''' </summary>
    Public bCellIsChange As Boolean = False
    Private sFinCode As String
    Private dsData As New DataGridView
    ''' <summary>
    ''' Summary filter text remembered when a record is opened or the details tab is chosen, and
    ''' reapplied to the summary grid when the user returns to tab 0.
    ''' </summary>
    Private lFilter As String
    Dim dtTable As DataTable

    ''' <summary>
    ''' Disposes fMdiForm as well, since this form created it.
    ''' </summary>
    Private Sub Trx_AdditionalSegmentation_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' Marks the form as closing so a late tabpDetails.Leave does nothing.
    ''' </summary>
    Private Sub rx_AdditionalSegmentation_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ClickTime = 1
    End Sub
    ''' <summary>
    ''' Sets field lengths, fills the lookups and grids, then resets totals; the detail grid stays
    ''' disabled until a header and a company are chosen.
    ''' </summary>
    Private Sub Trx_AdditionalSegmentation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsTrxAdditionalSegmentation
            Call .gf_SetMaxlength(Me, "Trx_SegmentInfo_Main", Nothing)
            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
        End With
        ClearForm()
        mblnDirty = Modified.No
        Me.dgvDetails.Enabled = False
        bIsLoadForm = False
    End Sub


    ''' <summary>
    ''' Runs after Load, so the permission check closes an already initialized form when the user
    ''' group may not view it.
    ''' </summary>
    Private Sub Trx_AdditionalSegmentation_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not clsData.gf_ValidateAllowViewForm("SegmentTrans", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The detail-period lookup shows different columns by transaction year type: "Year" lists
    ''' fiscal years, "Quarter" lists quarter codes, and any other value lists fiscal periods like
    ''' cboPeriod.
    ''' </summary>
    Private Sub cboDetailPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetailPeriod.DataCompleteBinding
        With Me.cboDetailPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxAdditionalSegmentation.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxAdditionalSegmentation.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        With Me.cboInvestingCo.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Narrows the subsidiary list by the chosen investing company when focus leaves the box.
    ''' </summary>
    Private Sub cboInvestingCo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.Leave
        With pclsTrxAdditionalSegmentation
            Call .gf_FilterEntity(Me.cboEntity, Me.cboInvestingCo)
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Investing company and subsidiary are exclusive; a non-empty choice clears and disables the
    ''' other box, and an empty one re-enables it.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        ' Any non-empty text compares greater than "", so even a blank-only text clears the
        ' subsidiary; the Trim test below then still treats that text as empty and re-enables it.
        If Me.cboInvestingCo.Text > "" Then
            Me.cboEntity.Text = ""
        End If
        ' Both branches apply the same rule as cboHeader_TextChanged: the detail grid is enabled
        ' only when a header and at least one company text are set.
        If Me.cboInvestingCo.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            If (Me.cboEntity.Text <> "" Or Me.cboInvestingCo.Text <> "") And Me.cboHeader.Text <> "" Then
                Me.dgvDetails.Enabled = True
            Else
                Me.dgvDetails.Enabled = False
            End If
        Else
            Me.cboEntity.Enabled = False
            If (Me.cboEntity.Text <> "" Or Me.cboInvestingCo.Text <> "") And Me.cboHeader.Text <> "" Then
                Me.dgvDetails.Enabled = True
            Else
                Me.dgvDetails.Enabled = False
            End If
        End If
        mblnDirty = Modified.Yes
    End Sub

    ''' <summary>
    ''' Mirror of cboInvestingCo_TextChanged with the two boxes swapped.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If Me.cboEntity.Text > "" Then
            Me.cboInvestingCo.Text = ""
        End If
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboInvestingCo.Enabled = True
            If (Me.cboEntity.Text <> "" Or Me.cboInvestingCo.Text <> "") And Me.cboHeader.Text <> "" Then
                Me.dgvDetails.Enabled = True
            Else
                Me.dgvDetails.Enabled = False
            End If
        Else
            Me.cboInvestingCo.Enabled = False
            If (Me.cboEntity.Text <> "" Or Me.cboInvestingCo.Text <> "") And Me.cboHeader.Text <> "" Then
                Me.dgvDetails.Enabled = True
            Else
                Me.dgvDetails.Enabled = False
            End If
        End If
        mblnDirty = Modified.Yes
    End Sub

    Private Sub cboHeader_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboHeader.DataCompleteBinding
        With Me.cboHeader.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SegmentInfoHeaderCode").Visible = False
            .Columns("HeaderCode").HeaderText = "Header Code"
            .Columns("HeaderCode").Width = 135
        End With
    End Sub

    ''' <summary>
    ''' A new header discards every detail line and recomputes the totals over the empty grid before
    ''' the grid is enabled for entry.
    ''' </summary>
    Private Sub cboHeader_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHeader.TextChanged
        If (Me.cboEntity.Text <> "" Or Me.cboInvestingCo.Text <> "") And Me.cboHeader.Text <> "" Then
            Me.dgvDetails.Rows.Clear()
            With pclsTrxAdditionalSegmentation
                Call .gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit)
            End With
            Me.dgvDetails.Enabled = True

        Else
            Me.dgvDetails.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Prepares the lookup for the column of the first selected cell, using the current company and
    ''' header; with no selected cell the edit is cancelled.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            If Me.dgvDetails.SelectedCells.Count > 0 Then
                With pclsTrxAdditionalSegmentation
                    Call .gf_DatagridLookupColumn(Me.dgvDetails, Me.dgvDetails.SelectedCells(0).ColumnIndex, Me.cboEntity, Me.cboInvestingCo, Me.cboHeader)
                End With
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works on the first selected cell for columns 0 and 1 and on e for column 2, then recomputes
    ''' the grid and totals after every edit end.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With pclsTrxAdditionalSegmentation
            If Me.dgvDetails.SelectedCells.Count > 0 Then
                Me.dgvDetails.SelectedCells(0).ErrorText = ""
                ' For columns 0 and 1 the description, row data and default values are fetched
                ' only when CellValueChanged flagged a change; other columns only refresh the
                ' description.
                If Me.dgvDetails.SelectedCells(0).ColumnIndex = 0 Or Me.dgvDetails.SelectedCells(0).ColumnIndex = 1 Then
                    If bCellIsChange Then
                        Call .gf_GetChartOfAccDesc(Me.dgvDetails, Me.dgvDetails.SelectedCells(0).ColumnIndex, False)
                        Call .gf_RetrieveRecord(Me.cboInvestingCo, Me.cboEntity, Me.dgvDetails, Me.dgvDetails.SelectedCells(0).RowIndex, Me.cboPeriod)
                        ' The company code comes from the investing company when that text is
                        ' non-empty, otherwise from the subsidiary; the row's column 0 Tag is
                        ' passed along.
                        Call .RetrieveDefaultCustLocAssetBusiness(IIf(Me.cboInvestingCo.Text("FIn_Entity_Main_Code") <> "", Me.cboInvestingCo.Text("FIn_Entity_Main_Code"), Me.cboEntity.Text("FIn_Entity_Main_Code")), Me.dgvDetails, Me.dgvDetails.Rows(Me.dgvDetails.SelectedCells(0).RowIndex).Cells(0).Tag)
                        bCellIsChange = False
                    End If
                Else
                    Call .gf_GetChartOfAccDesc(Me.dgvDetails, Me.dgvDetails.SelectedCells(0).ColumnIndex, False)
                End If
                ' Column 2 is reformatted with two decimals, e.g. 1234.5 becomes "1,234.50" under
                ' a culture using comma grouping.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 2 Then
                        Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(Me.dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N2"))
                    End If
                End If
                Call .gf_CalculateDataGrid(Me.dgvDetails)
                Call .gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit)
                Me.txtDiff.TextAlign = HorizontalAlignment.Right
                ' The figure shown is the sum of the two total texts, not their difference, so it
                ' reads zero only when they cancel, e.g. 150 and -150.
                Me.txtDiff.Text = FMergeBusiness.clsExtended.FormatNumber((CDbl(Me.txtTotalDebit.Text) + CDbl(Me.txtTotalCredit.Text)), False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same end-edit processing, so totals update even when no edit took
    ''' place; bCellIsChange keeps the account lookups from running twice.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Every value change marks the form dirty, including changes made during loads; load paths set
    ''' mblnDirty back to No afterwards.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = Modified.Yes
        With Me.dgvDetails
            If bIsLoadForm = False Then
                ' Only a non-empty account cell (column 0 or 1) edited outside a load sets
                ' bCellIsChange.
                If Me.dgvDetails.SelectedCells.Count > 0 AndAlso (Me.dgvDetails.SelectedCells(0).ColumnIndex = 0 Or Me.dgvDetails.SelectedCells(0).ColumnIndex = 1) Then
                    If Convert.ToString(Me.dgvDetails.SelectedCells(0).Value) <> "" Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds a new record: runs the full reset with bIsLoadForm True, then shows the details tab
    ''' with focus on the investing company.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxAdditionalSegmentation
            Call .gf_ClearForm(Me)
            bIsLoadForm = True
            Me.chkIncludeSegment.Checked = True
            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
            ClearForm()
            bIsLoadForm = False
            Me.cboInvestingCo.Focus()
            mblnDirty = Modified.No
            Me.tabInfomation.SelectTab("tabpDetails")
        End With
    End Sub

    ''' <summary>
    ''' Opens the double-clicked record; an empty summary grid does nothing.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text
        ' The record code is taken from the first cell of the current summary row.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboInvestingCo.Focus()
        ' A loaded record can now be deleted, and the load's own change events are forgotten.
        DeleteDirty = Modified.Yes
        mblnDirty = Modified.No

    End Sub

    ''' <summary>
    ''' Resets only the form's own state: no record code, segment included, and zero totals.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        Me.chkIncludeSegment.Checked = True
        Me.txtTotalDebit.Text = 0
        Me.txtTotalCredit.Text = 0
        Me.txtDiff.Text = 0
    End Sub
    ''' <summary>
    ''' Each step runs only if the previous one passed: delete rights, the user's confirmation,
    ''' record validation, then the delete itself; only a successful delete resets the form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxAdditionalSegmentation
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(Me.DeleteDirty) = DialogResult.Yes Then
                    If .gf_ValidateRecord(Me.fMdiForm.ErrorProvider, Me.sFinCode, True, Me.cboDetailPeriod) Then
                        If .gf_DeleteRecord(Me.sFinCode, True, Me.Name) Then
                            Me.bIsLoadForm = True
                            Call .gf_ClearForm(Me)
                            Me.chkIncludeSegment.Checked = True
                            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                            Me.bIsLoadForm = False
                            ClearForm()
                            mblnDirty = Modified.No
                            DeleteDirty = Modified.No
                            Me.cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Closes only after rights, validation and save all succeed; the form is marked clean before
    ''' Close.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxAdditionalSegmentation
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, Me.cboDetailPeriod, Me.cboHeader, Me.sFinCode) Then
                    If .gf_SaveRecord(Me.sFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboDetailPeriod, Me.txtRemarks, Me.chkIncludeSegment, Me.cboHeader, Me.Name) Then
                        mblnDirty = Modified.No
                        Me.dgvDetails.Enabled = False
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same checks and save as Save and Close, but the form is reset for a new entry instead of
    ''' closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsTrxAdditionalSegmentation
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, Me.cboDetailPeriod, Me.cboHeader, Me.sFinCode) Then
                    If .gf_SaveRecord(Me.sFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboDetailPeriod, Me.txtRemarks, Me.chkIncludeSegment, Me.cboHeader, Me.Name) Then
                        Call .gf_ClearForm(Me)
                        bIsLoadForm = True
                        Me.chkIncludeSegment.Checked = True
                        Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                        bIsLoadForm = False
                        ClearForm()
                        mblnDirty = Modified.No
                        Me.cboInvestingCo.Focus()
                        mblnDirty = Modified.No
                        Me.tabInfomation.SelectTab("tabpDetails")
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' gf_CloseForm answers Yes to save and close, No to discard and mark clean; any other answer
    ''' leaves the form as it is. ClickTime is 1 only during this prompt.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ClickTime = 1
        Dim dlgResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        ClickTime = 0
    End Sub

    ''' <summary>
    ''' When gf_NavigateRecord answers Yes the current record is saved first and the form reset, and
    ''' the move happens only if the save succeeds; otherwise the move happens without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxAdditionalSegmentation
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, Me.cboDetailPeriod, Me.cboHeader, Me.sFinCode) Then
                        If .gf_SaveRecord(Me.sFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboDetailPeriod, Me.txtRemarks, Me.chkIncludeSegment, Me.cboHeader, Me.Name) Then
                            Me.bIsLoadForm = True
                            .gf_ClearForm(Me)
                            Me.chkIncludeSegment.Checked = True
                            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                            Me.bIsLoadForm = False
                            ClearForm()
                            ' ClearForm has just set sFinCode to "", so a failed load in
                            ' NavigateUp leaves no record code.
                            NavigateUp()
                            Me.cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxAdditionalSegmentation
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.fMdiForm.ErrorProvider, Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboInvestingCo, Me.cboEntity, Me.cboDetailPeriod, Me.cboHeader, Me.sFinCode) Then
                        If .gf_SaveRecord(Me.sFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboDetailPeriod, Me.txtRemarks, Me.chkIncludeSegment, Me.cboHeader, Me.Name) Then
                            Me.bIsLoadForm = True
                            .gf_ClearForm(Me)
                            Me.chkIncludeSegment.Checked = True
                            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                            Me.bIsLoadForm = False
                            ClearForm()
                            NavigateDown()
                            Me.cboInvestingCo.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' iCurRow indexes the summary grid rows. At the first row nothing happens. iCurRow changes
    ''' only after the load, and a failed load is reported by RetrieveFormData.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                bIsLoadForm = False
                If Not blnLoaded Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                DeleteDirty = Modified.Yes
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next summary row; at the last row nothing happens, e.g. with 10 rows and
    ''' iCurRow 9 the bound check is 9 &lt; 9 and fails.
    ''' </summary>
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                bIsLoadForm = False
                ' On a failed load the previous code is restored and iCurRow is kept, so the form
                ' and the summary position stay in step.
                If Not blnLoaded Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If
                DeleteDirty = Modified.Yes
                mblnDirty = Modified.No
                ' Any exception in this method is caught without a message, and iCurRow is changed
                ' only as the last step.
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides the segment part of the detail grid; the reset paths set Checked to True,
    ''' which raises this handler only when the value actually changes.
    ''' </summary>
    Private Sub chkIncludeSegment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeSegment.CheckedChanged
        With pclsTrxAdditionalSegmentation
            Call .gf_SegmentOption(Me.chkIncludeSegment, Me.dgvDetails)
        End With
    End Sub

    ''' <summary>
    ''' Choosing tab 0 resets the details and reapplies the remembered filter to the summary grid;
    ''' choosing any other tab saves the current filter label text instead.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        Dim iCount As Integer
        If Me.tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True

            With pclsTrxAdditionalSegmentation
                Call .gf_ClearForm(Me)
                Me.chkIncludeSegment.Checked = True
                Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                bIsLoadForm = False
                ClearForm()
            End With

            Me.fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = Modified.No
            ' An empty filter or the label's dotted placeholder means there is nothing to reapply.
            If Me.lFilter = "" Or Me.lFilter = ".........." Then
                Exit Sub
            End If
            dtTable = Me.dgvSummary.dgvData.DataSource
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter
            ' Skips the first and last columns. Each string column in turn replaces the RowFilter,
            ' and the loop stops at the first column with MaxLength > 0 whose filter leaves rows.
            ' If none leave rows, the filter set before the loop is put back.
            For iCount = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns.Item(iCount).DataType.Equals(GetType(String)) Then
                    ' Quotes are doubled and [, * and % are wrapped in brackets so the user's text
                    ' matches literally inside the Like pattern; non-string columns leave the
                    ' current RowFilter unchanged.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns.Item(iCount).ColumnName & " Like '%" & _
                                                    Me.lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                If dtTable.Columns.Item(iCount).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        Me.dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    Else
                        Continue For
                    End If
                End If
            Next
            ' With 6 columns the loop covers 1 to 4; ending without Exit For leaves iCount at 5,
            ' past 4, which is how a full loop with no match is detected.
            If iCount > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter
        Else
            Me.cboInvestingCo.Focus()
            mblnDirty = Modified.No
            Me.lFilter = Me.dgvSummary.lblFilter.Text
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab for the tab strip asks about unsaved changes: Yes saves through Save
    ''' and New, which resets the form itself; any other answer discards the changes and resets the
    ''' form here.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Me.fMdiForm.ErrorProvider.Clear()
        With pclsTrxAdditionalSegmentation
            ' Skipped while the form is closing, so the close prompt is not followed by a second
            ' prompt and reset.
            If ClickTime = 1 Then Exit Sub
            If Me.tabInfomation.Focused Then
                If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Exit Sub
                End If
                bIsLoadForm = True
                Call .gf_ClearForm(Me)

                Me.chkIncludeSegment.Checked = True
                Call .gf_IntializeForm(Me.dgvSummary, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.chkIncludeSegment, Me.cboDetailPeriod, Me.cboHeader, Me.cboPeriod, Me.lblDetailPeriod)
                bIsLoadForm = False
                ClearForm()
                mblnDirty = Modified.No
                Me.DeleteDirty = Modified.No

            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the record named by sFinCode and recomputes totals and balance. Exceptions are
    ''' reported, and False is returned when the record was not loaded.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsTrxAdditionalSegmentation
                If .gf_RetrieveRecord(sFinCode, Me.dgvDetails, Me.cboEntity, Me.cboInvestingCo, Me.cboDetailPeriod, Me.txtRemarks, Me.chkIncludeSegment, Me.cboHeader, Me.dgvSummary, Me.cboPeriod, Me.lblDetailPeriod) Then
                    Call .gf_TotalDebitCredit(Me.dgvDetails, Me.txtTotalDebit, Me.txtTotalCredit)
                    Me.txtDiff.TextAlign = HorizontalAlignment.Right
                    ' Totals are recomputed from the loaded lines before the sum is shown; CDbl
                    ' parses the formatted totals under the current culture.
                    Me.txtDiff.Text = FMergeBusiness.clsExtended.FormatNumber((CDbl(Me.txtTotalDebit.Text) + CDbl(Me.txtTotalCredit.Text)), False)
                    Return True
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
        Return False
    End Function

   
End Class
