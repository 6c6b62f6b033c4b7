' Runs the cash flow statement form's record navigation, recurring-template actions, tab switching
' and form resets. Summary-grid rows supply sFinCode and sPeriod, and iCurRow records which row is
' loaded. A reset always runs gf_ClearForm, gf_IntializeForm and ClearForm, with bIsLoadForm held
' True during the reset and set False afterward. mblnDirty decides whether leaving a record first
' asks to save, and lFilter carries the summary's filter text from the details tab back to the
' summary tab.
Imports FMergeReport.rptCashFlowStatement
Imports FMergeBusiness.clsCommon
Imports Microsoft.Reporting.WinForms

Partial Public Class Trx_CashFlowStatement
    Inherits DrateTix.bsForm

#Region "Constructor"
    '================================
    '<<Refactoring>>Define the members
    '================================

#End Region

#Region "Control Method"
    '==============================================================================
    '<<Refactoring>>
    'Provide to maintain the data.
    '==============================================================================

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        ' gf_NavigateRecord is given the dirty flag. A Yes answer saves first, and the move
        ' happens only if the security check, validation and save all pass. Any other answer moves
        ' down at once without saving.
        If pclsCashFlowStatement.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            If pclsCashFlowStatement.gf_ValidateUserSecurities(True) Then
                If pclsCashFlowStatement.gf_Validate(fMdiForm.ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, _
                                                    cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, _
                                                    cboCashFlowHeader, cboTransactionDesc, txtAmount, tabCashFlowInput, dgvMIAcqDisp, sFinCode) Then
                    If pclsCashFlowStatement.gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, cboSubCat, dgvCashFlowMovement, dgvTransferInOut, _
                                                            dgvNonCashIncome, cboTransactionDesc, txtAmount, dgvMIAcqDisp, chkEditCFForexDifference, txtCashFlowForex, Me.Name) Then
                        bIsLoadForm = True
                        pclsCashFlowStatement.gf_ClearForm(Me)
                        pclsCashFlowStatement.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, _
                                                                dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
                        tabInfomation.SelectTab("tabpDetails")
                        ' iCurRow is not changed by the reset, so NavigateDown loads the row after
                        ' that index in the reloaded summary.
                        sFinCode = ""
                        ClearForm()
                        bIsLoadForm = False
                        NavigateDown()
                    End If
                End If
            End If
        Else
            NavigateDown()
        End If
    End Sub

#Region " Batch Process "

    ''' <summary>
    ''' Works only when the batch-process security check passes. The template dialog is opened in
    ''' use mode, and a non-empty template code returned from it means a template was picked.
    ''' </summary>
    Private Sub tlbBsForm_UseRecurringMenuItem_Click() Handles tlbBsForm.UseRecurringMenuItem_Click

        If pclsCashFlowStatement.gf_ValidateBatchProcessUserSecurities Then
            Dim oForm As New Trx_CashFlow_Template()
            With oForm
                .blnUseRecuring = True
                ' Emptied before ShowDialog, so any non-empty value afterward can only come from a
                ' choice made in the dialog.
                .sUseRecuringFinTemplateCode = ""
                .ShowDialog()
                If .sUseRecuringFinTemplateCode <> "" Then
                    bIsLoadForm = True
                    pclsCashFlowStatement.gf_ClearForm(Me)
                    sFinCode = ""
                    ClearForm()
                    pclsCashFlowStatement.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, _
                                                            dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
                    ' sFinCode was emptied above, so the template's lines fill the form without a
                    ' record code.
                    pclsCashFlowStatement.gf_RetrieveRecord(.sUseRecuringFinTemplateCode, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, _
                                                    cboCashFlowHeader, cboTransactionDesc, dgvMIAcqDisp, cboPeriod)
                    ' Each grid total is followed by its reconciliation, which reads the text box
                    ' just filled. Each pair must stay in this order for all four grids.
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvCashFlowMovement, txtCashFlowTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtCashFlowTotal, txtReconciliationMovement)
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvTransferInOut, txtTransferTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtReconciliationTrf)
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                    pclsCashFlowStatement.gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                    pclsCashFlowStatement.gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)
                    ' Forex data and the forex total come after the grid totals, and
                    ' ComputeReconcilation runs last.
                    pf_RetreiveDataImpactOnForex()
                    pclsCashFlowStatement.gf_ComputeTotalForex(txtTBForex, txtCashFlowForex, txtForexTotal, txtCashFlowSubGroupForex)
                    ComputeReconcilation()
                    bIsLoadForm = False
                    .Close()
                End If
                ' Runs whether or not a template was picked, so the dialog is released on both
                ' paths.
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The current entries are checked with the template validator, given an empty final argument.
    ''' Only valid entries open the save dialog, which receives the form's controls directly.
    ''' </summary>
    Private Sub tlbBsForm_SaveRecurringMenuItem_Click() Handles tlbBsForm.SaveRecurringMenuItem_Click
        If pclsCashFlowTemplate.gf_Validate(fMdiForm.ErrorProvider, cboMainCat, cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, _
                                            tabCashFlowInput, cboGroup, cboEntity, cboCashFlowHeader, cboTransactionDesc, dgvMIAcqDisp, "") Then
            Dim [oF] As New Trx_CashFlow_SaveRecurring(cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, _
                                                     cboTransactionDesc, cboGroup, cboEntity, dgvMIAcqDisp)
            With [oF]
                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the template dialog without use mode and without a security check. Nothing on this
    ''' form is refreshed after it closes.
    ''' </summary>
    Private Sub tlbBsForm_EditRecurringMenuItem_Click() Handles tlbBsForm.EditRecurringMenuItem_Click
        Dim oForm As New Trx_CashFlow_Template()
        With oForm
            .ShowDialog()
            .Dispose()
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Moves to the previous summary row; at row 0 nothing happens. If retrieval fails, the error
    ''' is reported and sFinCode, sPeriod and iCurRow keep the current row's values.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sOldFinCode As String = sFinCode
        Dim sOldPeriod As String = sPeriod
        Try
            If iCurRow > 0 Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value)
                sPeriod = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(1).Value)
                If RetrieveFormData() = False Then
                    sFinCode = sOldFinCode
                    sPeriod = sOldPeriod
                    Exit Sub
                End If
                ' The dirty flag and the row index change only after retrieval succeeds, so
                ' iCurRow always names the row whose data is shown.
                mblnDirty = FMergeBusiness.clsData.Modified.No
                iCurRow -= 1
            End If
        Catch ex As Exception
            sFinCode = sOldFinCode
            sPeriod = sOldPeriod
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors NavigateUp in the other direction. With 5 rows and iCurRow 4, the test 4 &lt; 4
    ''' fails and nothing happens. With an empty grid the bound is -1, so no row is read.
    ''' </summary>
    Private Sub NavigateDown()
        Dim sOldFinCode As String = sFinCode
        Dim sOldPeriod As String = sPeriod
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                ' Column 0 gives the record code and column 1 the period.
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value)
                sPeriod = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(1).Value)
                ' On failure the old code and period are put back, while iCurRow and mblnDirty
                ' stay untouched.
                If RetrieveFormData() = False Then
                    sFinCode = sOldFinCode
                    sPeriod = sOldPeriod
                    Exit Sub
                End If
                mblnDirty = FMergeBusiness.clsData.Modified.No
                iCurRow += 1
            End If
        Catch ex As Exception
            ' An exception restores the same two values before the error is reported.
            sFinCode = sOldFinCode
            sPeriod = sOldPeriod
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every total and reconciliation box to "0", empties the four input grids and returns to
    ''' the movement tab. Every reset path in this file calls it next to gf_ClearForm.
    ''' </summary>
    Private Sub ClearForm()
        chkEditCFForexDifference.Checked = False
        btnCFForexReport.Visible = True
        txtCashFlowTotal.Text = "0"
        txtTransferTotal.Text = "0"
        txtIncomeTotal.Text = "0"
        txtTBBegin.Text = "0"
        txtJournalEntries.Text = "0"
        txtTotalBegin.Text = "0"
        txtTBEndPeriod.Text = "0"
        txtVariance.Text = "0"
        txtJournalEntriesEnd.Text = "0"
        txtReconciliationAmt.Text = "0"
        txtTBForex.Text = "0"
        txtCashFlowForex.Text = "0"
        txtCashFlowSubGroupForex.Text = "0"
        txtForexTotal.Text = "0"
        txtMIAcqDispTotal.Text = "0"
        txtReconciliationMovement.Text = "0"
        txtReconciliationTrf.Text = "0"
        txtReconciliationNonCash.Text = "0"
        txtReconciliationMIAcqDisp.Text = "0"

        ' Each grid is cleared and refreshed only when it holds rows.
        If dgvCashFlowMovement.Rows.Count > 0 Then
            dgvCashFlowMovement.Rows.Clear()
            dgvCashFlowMovement.Refresh()
        End If

        If dgvTransferInOut.Rows.Count > 0 Then
            dgvTransferInOut.Rows.Clear()
            dgvTransferInOut.Refresh()
        End If

        If dgvNonCashIncome.Rows.Count > 0 Then
            dgvNonCashIncome.Rows.Clear()
            dgvNonCashIncome.Refresh()
        End If

        If dgvMIAcqDisp.Rows.Count > 0 Then
            dgvMIAcqDisp.Rows.Clear()
            dgvMIAcqDisp.Refresh()
        End If

        tabCashFlowInput.SelectTab("tabpCashFlowMovement")

    End Sub

    ''' <summary>
    ''' Index 0 resets the form and reapplies the saved search text to the summary. Any other index
    ''' stores the summary's filter label text in lFilter for the next return.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True
            tabCashFlowInput.SelectedIndex = 0

            pclsCashFlowStatement.gf_ClearForm(Me)
            DeleteDirty = 0
            pclsCashFlowStatement.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, _
                                                   dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
            sFinCode = ""
            ClearForm()
            bIsLoadForm = False
            mblnDirty = FMergeBusiness.clsData.Modified.No

            ' An empty lFilter or the ten-dot string returns before any row filter is applied.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub

            dtTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            Dim i As Integer
            ' Kept so it can be put back if no column matches.
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter
            ' Columns from the second to the next-to-last are tried in turn. The first string
            ' column whose LIKE filter leaves any row becomes the filter the summary shows. If no
            ' column matches, the filter set before the loop is put back.
            For i = 1 To dtTable.Columns.Count - 2
                ' Only string columns get a new filter, so a non-string column is tested against
                ' whatever filter was left from earlier.
                If dtTable.Columns(i).DataType.Equals(GetType(String)) Then
                    ' Single quotes are doubled to keep the search text inside the literal. For
                    ' example, a'b becomes <column> Like '%a''b%'.
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(i).ColumnName & " Like" & " '%" & lFilter.Replace("'", "''") & "%'"
                End If

                ' The match test runs only when MaxLength is positive. A string column without a
                ' length limit (MaxLength -1) gets its filter set but is not tested, and the loop
                ' moves on.
                If dtTable.Columns(i).MaxLength > 0 Then
                    Dim blnFound As Boolean = dtTable.DefaultView.Count > 0
                    If blnFound Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
            Next
            ' A loop that ends without Exit For leaves i at Columns.Count - 1. With 6 columns the
            ' loop covers 1 to 4 and ends with i = 5 > 4, so the old filter returns. With fewer
            ' than 3 columns the loop never runs, i stays 1, and the old filter is also restored.
            If i > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter
        Else
            mblnDirty = FMergeBusiness.clsData.Modified.No
            cboPeriod.Focus()
            ' Captured when the summary tab is left, for use by the index-0 branch.
            lFilter = dgvSummary.lblFilter.Text
        End If

    End Sub

    ''' <summary>
    ''' Leaving details clears both error providers and resets the input tab. A ClickTime of 1 skips
    ''' everything else.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        mdiMain.ErrorProvider.Clear()
        fMdiForm.ErrorProvider.Clear()
        tabCashFlowInput.SelectedIndex = 0

        If ClickTime = 1 Then Exit Sub
        ' When the outer tab control has focus, gf_CloseForm asks about unsaved changes. Yes runs
        ' the save-and-new handler, and any other answer discards the changes through a full
        ' reset.
        If tabInfomation.Focused Then
            If pclsCashFlowStatement.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsLoadForm = True
                With pclsCashFlowStatement
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement, _
                                      dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
                End With
                sFinCode = ""
                ClearForm()
                DeleteDirty = 0
                bIsLoadForm = False
                mblnDirty = FMergeBusiness.clsData.Modified.No
            End If
        End If
    End Sub

#Region "Increase/Decrease"

    Private Sub btnPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPost.Click
        ' Copies the variance shown into the amount box and opens the Increase/Decrease tab with
        ' that value.
        txtAmount.Text = txtVariance.Text
        tabCashFlowInput.SelectTab("tabpIncreaseDecrease")
    End Sub

#End Region

#End Region

#Region " Designer "

#End Region

End Class
