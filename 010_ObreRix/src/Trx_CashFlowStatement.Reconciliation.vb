' Loads a saved cash flow statement into this form, works out each section's reconciliation figure
' and the overall variance, and builds and saves a statement from a template row in batch mode.
' All data work goes through pclsCashFlowStatement. Each grid is totaled, the total becomes a
' reconciliation figure, and ComputeReconcilation combines those figures with the opening, closing
' and forex totals into txtVariance. bIsLoadForm is set while controls are filled by code and
' cleared afterwards. chkEditCFForexDifference switches txtCashFlowForex between manual entry and
' values recalculated from the data.
Imports FMergeBusiness.clsExtended
Imports DrateTix


Partial Public Class Trx_CashFlowStatement
    Inherits bsForm

#Region " RetrieveFormData - Read Data from record and output to form "
    ''' <summary>
    ''' Returns whether a record was found for sFinCode. If an exception is raised before that
    ''' result is assigned, the handler runs and the function returns False.
    ''' </summary>
    Public Function RetrieveFormData() As Boolean
        Dim bEditCFForexDifference As Boolean
        Dim dNetCashFlowForex As Double
        Dim RecordFound As Boolean
        Try
            ' The thread is marked as background so it cannot keep the process alive. It starts
            ' before retrieval begins.
            Dim autothread1 As New System.Threading.Thread(AddressOf BackgroundProcessBar)
            autothread1.Priority = Threading.ThreadPriority.Highest
            autothread1.IsBackground = True
            autothread1.Start()

            bIsLoadForm = True
            With pclsCashFlowStatement

                ' bEditCFForexDifference and dNetCashFlowForex are read back after this call, so
                ' the call supplies them as outputs along with filling every passed control.
                RecordFound = .gf_RetrieveRecord(sFinCode, dgvSummary, cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader,
                              cboTransactionDesc, txtAmount, txtTBBegin, txtTBEndPeriod, txtJournalEntries, txtJournalEntriesEnd, txtPreAcqBegin, txtDisposal, txtTotalBegin, txtTotalEnd,
                              txtDisposalBegin, txtEndPreAcq, txtVariance, sPeriod, lblPeriod, txtTBForex, txtCashFlowForex, txtForexTotal, dgvMIAcqDisp, bEditCFForexDifference, dNetCashFlowForex, chkEditCFForexDifference, txtCashFlowSubGroupForex)
                RetrieveFormData = RecordFound
                If RecordFound = True Then
                    chkEditCFForexDifference.Checked = bEditCFForexDifference
                    ' The forex report button is shown only when the forex difference is not being
                    ' edited by hand.
                    If chkEditCFForexDifference.Checked = True Then
                        btnCFForexReport.Visible = False
                    Else
                        btnCFForexReport.Visible = True
                    End If

                    ' A nonzero net forex is always written. A zero is written only in manual
                    ' mode, so a manually set 0 replaces what retrieval left. With 0 and the box
                    ' unchecked, the retrieved text stays.
                    If dNetCashFlowForex <> 0 Or (dNetCashFlowForex = 0 And chkEditCFForexDifference.Checked = True) Then
                        txtCashFlowForex.Text = FormatNumber(dNetCashFlowForex)
                    End If


                    ' Each pair totals a grid into its total box, then reads that box to fill the
                    ' matching reconciliation box. The order inside each pair therefore matters.
                    .gf_TotalDebitCredit(dgvCashFlowMovement, txtCashFlowTotal)
                    .gf_ComputeReconciliationObj(txtCashFlowTotal, txtReconciliationMovement)
                    .gf_TotalDebitCredit(dgvTransferInOut, txtTransferTotal)
                    .gf_ComputeReconciliationObj(txtTransferTotal, txtReconciliationTrf)
                    .gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                    .gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                    .gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                    .gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)
                    .gf_ComputeTotalForex(txtTBForex, txtCashFlowForex, txtForexTotal, txtCashFlowSubGroupForex)
                    ' Must run last because it reads the four reconciliation boxes and
                    ' txtForexTotal filled above.
                    ComputeReconcilation()

                    tabInfomation.SelectTab("tabpDetails")
                    cboPeriod.Focus()
                    ' Resets the dirty state after loading, because filling the text boxes raised
                    ' DataTextChanged and marked the form modified.
                    DeleteDirty = 1
                    mblnDirty = False
                    cboPeriod.Focus()
                End If
            End With

            bIsLoadForm = False
            mdiMain.Cursor = System.Windows.Forms.Cursors.Default
            ' DoEvents lets the cursor change repaint before the loading indicator is switched
            ' off.
            System.Windows.Forms.Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()


        Catch ex As Exception
            bIsLoadForm = False
            mdiMain.Cursor = System.Windows.Forms.Cursors.Default
            ' Only this error path checks SplashFrom for Nothing before using it.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region


#Region " DataTextChanged - when data is changed "
    ''' <summary>
    ''' Any text change in the description, period or amount marks the form modified and clears old
    ''' validation errors.
    ''' </summary>
    Private Shadows Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTransactionDesc.TextChanged, cboPeriod.TextChanged, txtAmount.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        fMdiForm.ErrorProvider.Clear()

    End Sub
#End Region


#Region " RetrieveRecontotal - Keep for reconciliation"
    ''' <summary>
    ''' Recalculates the trial balance opening and closing figures and the forex figures for the
    ''' selected period, subgroup, group and entity. It then applies data-import effects on forex.
    ''' The variance is computed last, after txtForexTotal is up to date.
    ''' </summary>
    Private Sub RetrieveRecontotal()
        With pclsCashFlowStatement
            .gf_ReconcilationMovement(txtTBBegin, txtTBEndPeriod, txtJournalEntries, txtJournalEntriesEnd, txtPreAcqBegin, txtDisposal,
                                     txtTotalBegin, txtTotalEnd, txtDisposalBegin, txtEndPreAcq, cboPeriod.Text("Fin_Period_Code"), cboSubCat, cboGroup, cboEntity)
            .gf_ReconcilationForexMovement(cboGroup, cboPeriod, cboEntity, cboSubCat, txtTBForex, txtCashFlowForex, txtForexTotal, txtCashFlowSubGroupForex, chkEditCFForexDifference)
        End With
        pf_RetreiveDataImpactOnForex()
        ComputeReconcilation()
    End Sub
#End Region

#Region " pf_RetreiveDataImpactOnForex - Modify Forex and reconcilation awaiting for Review "
    ''' <summary>
    ''' Shared by RetrieveRecontotal, the checkbox's unchecked path and Batch_Template. It hands the
    ''' movement and non-cash grids and the forex boxes to gf_DataImport_On_Forex.
    ''' </summary>
    Private Sub pf_RetreiveDataImpactOnForex()
        With pclsCashFlowStatement
            .gf_DataImport_On_Forex(dgvCashFlowMovement, dgvNonCashIncome, cboGroup, cboPeriod, cboEntity, txtTBForex, txtCashFlowForex, txtForexTotal, cboSubCat, chkEditCFForexDifference, txtCashFlowSubGroupForex)
        End With
    End Sub

#End Region

#Region " ComputeReconcilation - Reconciliation "
    ''' <summary>
    ''' Variance = opening total − reconciliation total + forex total − closing total. Example:
    ''' 1,000 − 300 + 20 − 700 = 20.
    ''' </summary>
    Private Sub ComputeReconcilation()
        Try
            Dim dReconTotal As Double
            ' Reset first, so that if the sum below throws, the box shows 0 instead of an old
            ' total.
            txtReconciliationAmt.Text = "0"

            dReconTotal = IsDBNumberNull(txtReconciliationMovement.Text) +
                        IsDBNumberNull(txtReconciliationTrf.Text) +
                        IsDBNumberNull(txtReconciliationNonCash.Text) +
                        IsDBNumberNull(txtReconciliationMIAcqDisp.Text)
            txtReconciliationAmt.Text = FormatNumber(dReconTotal)

            ' The text boxes are converted to numbers implicitly. If any of them cannot be
            ' converted, the empty Catch swallows the error and txtVariance keeps its previous
            ' value.
            txtVariance.Text = FormatNumber(txtTotalBegin.Text - txtReconciliationAmt.Text + txtForexTotal.Text - txtTotalEnd.Text)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " gf_LoadErrorTrackingResult - Display Error "
    ''' <summary>
    ''' Opens the form on a given record and switches to the reconciliation tab. The ByRef arguments
    ''' are only read here.
    ''' </summary>
    Public Sub gf_LoadErrorTrackingResult(ByRef sFinCode2 As String, ByRef sPeriod2 As String)
        Try
            Me.Show()
            ' sFinCode is blanked before ClearForm runs and set to the new code only afterwards.
            sFinCode = ""

            ClearForm()
            sFinCode = sFinCode2
            sPeriod = sPeriod2
            RetrieveFormData()
            tabCashFlowInput.SelectTab("tbpReconciliation")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
#End Region


#Region " (Controls) txtCashFlowForex_TextChanged - Recompute the forex total "
    ''' <summary>
    ''' Acts only in manual mode. The forex total is TB forex + cash flow forex + subgroup forex;
    ''' for example, 50 + (−20) + 5 = 35. The variance is then recomputed.
    ''' </summary>
    Private Sub txtCashFlowForex_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCashFlowForex.TextChanged
        If chkEditCFForexDifference.Checked = True Then
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
            fMdiForm.ErrorProvider.Clear()
            txtForexTotal.Text = FormatNumber(IsDBNumberNull(txtTBForex.Text) + IsDBNumberNull(txtCashFlowForex.Text) + IsDBNumberNull(txtCashFlowSubGroupForex.Text))
            ComputeReconcilation()
        End If
    End Sub


#End Region

#Region " (Controls) chkEditCFForexDifference_CheckedChanged - Enable or recompute the forex difference "
    Private Sub chkEditCFForexDifference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditCFForexDifference.CheckedChanged
        If chkEditCFForexDifference.Checked = True Then
            txtCashFlowForex.Enabled = True
            txtCashFlowForex.ReadOnly = False
            btnCFForexReport.Visible = False
        Else
            txtCashFlowForex.Enabled = False
            txtCashFlowForex.ReadOnly = True
            pf_RetreiveDataImpactOnForex()
            txtForexTotal.Text = FormatNumber(IsDBNumberNull(txtTBForex.Text) + IsDBNumberNull(txtCashFlowForex.Text) + IsDBNumberNull(txtCashFlowSubGroupForex.Text))
            ComputeReconcilation()
            btnCFForexReport.Visible = True
        End If

    End Sub

#End Region

#Region " Batchprocessing "

    ''' <summary>
    ''' Handles one row of the batch grid when FinTemplateCode is not empty. It resets the form,
    ''' selects period, group and entity by code, and loads the template. It then reconciles,
    ''' validates and saves. The row's Progress cell advances by 25 twice. The ByRef parameters are
    ''' only read.
    ''' </summary>
    Public Function Batch_Template(ByVal dgvDetails As FMerge_DataGridViewEntry,
                                    ByVal RowIndex As Int32,
                                    ByRef FinTemplateCode As String,
                                    ByRef FinPeriodCode As String,
                                    ByRef SubGroupCode As String,
                                    ByRef EntityCode As String,
                                    ByRef Overwrite As Boolean,
                                    ByRef lDSCFTemplate As DataSet) As Boolean

        If FinTemplateCode <> "" Then
            bIsLoadForm = True

            With pclsCashFlowStatement
                .gf_ClearForm(Me)
            End With

            sFinCode = ""

            ClearForm()

            With pclsCashFlowStatement
                .gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvCashFlowMovement,
                              dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, lblPeriod, dgvMIAcqDisp)
            End With

            tabInfomation.SelectTab("tabpDetails")
            ' ReturnID selects the list entry by code. Group and entity are both matched on
            ' Fin_Entity_Main_Code.
            cboPeriod.ReturnID(FinPeriodCode, "Fin_Period_Code")
            cboGroup.ReturnID(SubGroupCode, "Fin_Entity_Main_Code")
            cboEntity.ReturnID(EntityCode, "Fin_Entity_Main_Code")
            dgvDetails.Rows(RowIndex).Cells("Progress").Value = dgvDetails.Rows(RowIndex).Cells("Progress").Value + 25
            System.Windows.Forms.Application.DoEvents()

            'load existing templacte
            With pclsCashFlowStatement
                ' lDSCFTemplate is passed here and later read for its dtExportCFForex table.
                .gf_RetrieveRecordBatch(FinTemplateCode, cboGroup, cboEntity, cboMainCat, cboSubCat, dgvCashFlowMovement,
                                        dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, cboTransactionDesc, dgvMIAcqDisp,
                                         cboPeriod, lDSCFTemplate)
            End With

            ' The same total-then-reconcile pairing as in RetrieveFormData. No forex total is
            ' computed here.
            With pclsCashFlowStatement
                .gf_TotalDebitCredit(dgvCashFlowMovement, txtCashFlowTotal)
                .gf_ComputeReconciliationObj(txtCashFlowTotal, txtReconciliationMovement)
                .gf_TotalDebitCredit(dgvTransferInOut, txtTransferTotal)
                .gf_ComputeReconciliationObj(txtTransferTotal, txtReconciliationTrf)
                .gf_TotalDebitCredit(dgvNonCashIncome, txtIncomeTotal)
                .gf_ComputeReconciliationObj(txtIncomeTotal, txtReconciliationNonCash)
                .gf_TotalDebitCredit(dgvMIAcqDisp, txtMIAcqDispTotal)
                .gf_ComputeReconciliationObj(txtMIAcqDispTotal, txtReconciliationMIAcqDisp)
            End With

            Dim sCriteria As String = ""
            Dim drFilterRecord() As DataRow
            Dim iCnt As Integer
            Dim dCashFlowForex, dWAvrForex, dAdjCFForex, dManualCFForex As Double
            Dim dCashFlowForexDiff As Double

            dCashFlowForex = 0
            dWAvrForex = 0
            dAdjCFForex = 0
            dManualCFForex = 0
            dCashFlowForexDiff = 0

            If lDSCFTemplate.Tables.Count > 0 Then
                ' Single quotes are doubled as DataTable.Select syntax requires, so a code such as
                ' O'X becomes 'O''X'.
                sCriteria = "Fin_SubCategoryCode = '" & cboSubCat.Text("Fin_SubCategoryCode").Replace("'", "''") & "' AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code").Replace("'", "''") & "'"
                drFilterRecord = lDSCFTemplate.Tables(lDSCFTemplate.Tables.IndexOf("dtExportCFForex")).Select(sCriteria)

                If drFilterRecord.Length > 0 Then
                    ' Adds up the four forex columns over every row that matches the selected
                    ' subcategory and period.
                    For iCnt = 0 To drFilterRecord.Length - 1
                        dCashFlowForex = dCashFlowForex + IsDBNumberNull(drFilterRecord(iCnt).Item("CashFlowForex"))
                        dWAvrForex = dWAvrForex + IsDBNumberNull(drFilterRecord(iCnt).Item("WAvrForex"))
                        dAdjCFForex = dAdjCFForex + IsDBNumberNull(drFilterRecord(iCnt).Item("AdjCFForex"))
                        dManualCFForex = dManualCFForex + IsDBNumberNull(drFilterRecord(iCnt).Item("ManualCFForex"))
                    Next iCnt
                End If
            End If

            If dAdjCFForex <> 0 Or dManualCFForex <> 0 Then
                chkEditCFForexDifference.Checked = True
                dCashFlowForexDiff = dCashFlowForex + dWAvrForex + dAdjCFForex + dManualCFForex
                txtCashFlowForex.Text = FormatNumber(dCashFlowForexDiff)
            End If

            ' Applies data-import effects on forex before the variance is computed.
            Call pf_RetreiveDataImpactOnForex()

            ComputeReconcilation()

            ' A nonzero variance goes into txtAmount, which gf_SaveRecord receives, but only when
            ' a transaction description is selected.
            If IsDBNumberNull(txtVariance.Text) <> 0 Then
                If cboTransactionDesc.Text.Trim <> "" Then
                    txtAmount.Text = txtVariance.Text
                End If
            End If

            ' Cleared before validation and save, once all code-driven filling is finished.
            bIsLoadForm = False


            If Overwrite = True Then
                'call overwrite function
                With pclsCashFlowStatement
                    ' Runs only when overwriting is requested, using the selected period, group,
                    ' entity, categories and this form's name.
                    .gf_ValidateBatchDuplicate(cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, Me.Name)
                End With
            End If

            With pclsCashFlowStatement
                ' Validation gets the batch row, the transaction description and the final
                ' variance.
                .gf_ValidateBatch(dgvDetails, RowIndex, cboTransactionDesc, txtVariance)
            End With

            dgvDetails.Rows(RowIndex).Cells("Progress").Value = dgvDetails.Rows(RowIndex).Cells("Progress").Value + 25
            System.Windows.Forms.Application.DoEvents()

            'call save
            With pclsCashFlowStatement
                ' Saves with an empty first argument, where retrieval passes sFinCode. The form
                ' name is passed along with it.
                .gf_SaveRecord("", cboGroup, cboEntity, cboPeriod, cboSubCat, dgvCashFlowMovement,
                                dgvTransferInOut, dgvNonCashIncome, cboTransactionDesc, txtAmount, dgvMIAcqDisp, chkEditCFForexDifference,
                               txtCashFlowForex, Me.Name)

            End With
        End If

    End Function
#End Region

End Class
