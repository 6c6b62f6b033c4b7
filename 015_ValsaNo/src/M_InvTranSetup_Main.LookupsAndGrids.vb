' Event handlers for an investment transaction setup form. They format lookup grid columns,
' recompute unrealised profit, deferred tax and opening amounts when account, tax or amount inputs
' change, and refill the amortisation and disposal schedule grids for a chosen year. They also
' open a disposal adjustment dialog from the disposal schedule and copy its results back. Shared
' form fields link the handlers: blnNextPrevAmoSchedule stops programmatic grid refills from
' marking the form modified. The check sFinCode = "" Or blnTransactionSave limits recalculation to
' a new record or a transaction being saved. mblnDirty and blnDetailDirty track unsaved changes
' until close.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm

    ''' <summary>
    ''' Runs on Validated despite its name, and refills the amortisation grid for the Fin_Year_Code
    ''' of the chosen year. blnNextPrevAmoSchedule is held True during the refill so that
    ''' dgvAmoSchedule_CellValueChanged ignores the cell writes the refill makes.
    ''' </summary>
    Private Sub cboYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYearFilter.Validated
        blnNextPrevAmoSchedule = True
        pclsMInvTranSetupMain.gf_InsertAmortiseData(dgvAmoSchedule, dsAmortize, cboYearFilter.Text("Fin_Year_Code"))
        blnNextPrevAmoSchedule = False
    End Sub

    ''' <summary>
    ''' Does the same for the disposal schedule and hides columns after refilling.
    ''' dgvDispSchedule_CellClickDetail also calls it directly with Nothing arguments after the
    ''' disposal dialog replaces dtDispSchedule.
    ''' </summary>
    Private Sub cboDispYearFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDispYearFilter.Validated
        blnNextPrevAmoSchedule = True
        pclsMInvTranSetupMain.gf_InsertDispData(dgvDispSchedule, dtDispSchedule, cboDispYearFilter.Text("Fin_Year_Code"))
        gf_hideDispDGVCol()
        blnNextPrevAmoSchedule = False
    End Sub


    ''' <summary>
    ''' One handler serves nine account lookups and casts sender to FMerge_LookUpDGV. Each lookup's
    ''' bound data must contain Fin_COA_Code, COA_Code and Description columns, or the Columns
    ''' lookup fails.
    ''' </summary>
    Private Sub cboAccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAccDepn.DataCompleteBinding, cboDepn.DataCompleteBinding, cboTaxExp.DataCompleteBinding, cboDeferTax.DataCompleteBinding, cboUnrealProf.DataCompleteBinding, cboOriAccDepn.DataCompleteBinding, cboPurchaseOriCost.DataCompleteBinding, cboSales.DataCompleteBinding, cboTaxExpRealisation.DataCompleteBinding
        Dim cbo As DrateTix.FMerge_LookUpDGV = sender
        With cbo.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' After one of the listed lookups is validated, the journal entry grid and its debit, credit
    ''' and variance totals are rebuilt from the current account and amount controls. This happens
    ''' only for a new record or while blnTransactionSave is set, so existing records keep their
    ''' stored journal.
    ''' </summary>
    Private Sub Fmerge_Lookup_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxExp.Validated, cboDeferTax.Validated, cboUnrealProf.Validated, cboOriAccDepn.Validated, cboTaxRateCategory.Validated, cboSales.Validated, cboPurchaseOriCost.Validated
        If sFinCode = "" Or blnTransactionSave Then
            Call pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)
        End If
    End Sub

    ''' <summary>
    ''' Both key columns are hidden, so the tax rate lookup shows only the rate description.
    ''' </summary>
    Private Sub cboTaxRateCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTaxRateCategory.DataCompleteBinding
        With cboTaxRateCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_TaxRateCode").Visible = False
            .Columns("Code").Visible = False
            .Columns("Description").HeaderText = "Tax Rate"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' When the category is not empty, the rate for this record, period and category is retrieved
    ''' through txtTaxRateCategory. The deferred tax and opening amounts are then recomputed in that
    ''' order. An empty category only marks the detail dirty and clears errors.
    ''' </summary>
    Private Sub cboTaxRateCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxRateCategory.TextChanged
        blnDetailDirty = True
        ErrorProvider.Clear()
        If cboTaxRateCategory.Text <> "" Then
            pclsMInvTranSetupMain.gf_RetrieveRecord(sFinCode, cboPeriod.Text("Fin_Period_Code"), cboTaxRateCategory.Text("Fin_TaxRateCode"), txtTaxRateCategory, blnTransactionSave)
            Call ps_ComputeDTA()
            Call ps_AmortiseAmtHandler()
        End If
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        cboInvestingCoDetailDataBinding(cboInvestingCo)
    End Sub

    ''' <summary>
    ''' Takes the lookup ByRef, though it only changes the lookup's grid columns and never reassigns
    ''' the lookup.
    ''' </summary>
    Private Sub cboInvestingCoDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Prepares a new record from the summary grid's add label by clearing the form and
    ''' reinitialising every control and schedule table. blnDetailDirty and mblnDirty are reset
    ''' after the reinitialisation, so the changes the reset itself makes do not leave the form
    ''' marked modified.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsMInvTranSetupMain
            blnLoadForm = True
            .gf_ClearForm(Me)
            Call ClearForm()
            .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear, dtUsefulLife, dtEditAdjMain, dtEditAdjDetail, cboInvestingCo, cboYear, Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)
            Call clearTabControlData()
            ps_rbtnCheckedChanged_Details(True)
            blnLoadForm = False
            blnDetailDirty = False
        End With
        txtCode.Focus()
        mblnDirty = clsData.Modified.No
        tabInfomation.SelectTab("tabpDetails")
        tabAdvanceInterco.SelectTab("TabAccAmtSetup")
    End Sub

    ''' <summary>
    ''' User edits in the amortisation grid mark the form modified. Refills run by the year filter
    ''' handlers are ignored through blnNextPrevAmoSchedule.
    ''' </summary>
    Private Sub dgvAmoSchedule_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAmoSchedule.CellValueChanged
        If blnNextPrevAmoSchedule = False Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub

    ''' <summary>
    ''' A click in the column at position 9 opens the disposal adjustment, but only for a row whose
    ''' period equals the current period and whose RowIndex cell is not "1". Other clicks show one
    ''' of two messages. Any exception here is caught and discarded without a message.
    ''' </summary>
    Private Sub dgvDispSchedule_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDispSchedule.CellClick
        Try
            If e.RowIndex <> -1 Then
                With dgvDispSchedule
                    If .SelectedCells.Count > 0 Then
                        ' The column is matched by position, so reordering the grid's columns
                        ' changes which column opens the dialog.
                        If e.ColumnIndex = 9 Then
                            If .Rows(e.RowIndex).Cells("Fin_Period_Code").Value = pclsMInvTranSetupMain.sFinCurrentPeriodCode Then
                                If .Rows(e.RowIndex).Cells("RowIndex").Value <> "1" Then
                                    dgvDispSchedule_CellClickDetail(True)
                                Else
                                    gclsError.gf_ErrorHandler("WrongPeriodDispPPECreate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                End If
                            Else
                                gclsError.gf_ErrorHandler("WrongPeriodDispPPE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds an M_InvTranSetup_Disp from the form's accounts and amounts. It either shows the
    ''' object modally (blnShowForm True) or loads and saves it without showing it. When the object
    ''' reports changes, its schedule table replaces dtDispSchedule and the disposal grid is
    ''' refilled.
    ''' </summary>
    Private Sub dgvDispSchedule_CellClickDetail(ByRef blnShowForm As Boolean)
        Try
            Dim dblUnrealisedProfAmt, dblDeferTaxAmt, dblDTABForward, dblPurchaseOriCost, dblSalesDisposalProceed, dblOriAccDepn, dblUnrealisedProfitAmt, dblOpening As Double
            Dim sRevisePeriod, sRevisePeriodCode As String
            Dim SecondJournalCOACode, FirstJournalCOACode, ThirdJournalCOACode, sDeferTaxExpenseCOA, sTaxExpRealisationCOA, sTaxRateCategoryCode As String
            ' The defaults leave the second and third journal codes empty and the depreciation
            ' amount zero when the InvToPPE branch below sets only the first code.
            FirstJournalCOACode = "" : SecondJournalCOACode = "" : ThirdJournalCOACode = "" : dblSalesDisposalProceed = 0 : dblPurchaseOriCost = 0 : dblOriAccDepn = 0 : dblUnrealisedProfitAmt = 0
            ' The two directions differ. InvToPPE passes one journal account. The other direction
            ' passes three accounts and the depreciation amount, and its branch reads
            ' txtPurchaseOriCost into dblSalesDisposalProceed and txtSalesDisposalProceed into
            ' dblPurchaseOriCost.
            If rbtnInvToPPE.Checked = True Then
                FirstJournalCOACode = cboUnrealProf.Text("Fin_COA_Code")
                dblSalesDisposalProceed = clsExtended.IsDBNumberNull(txtSalesDisposalProceed.Text)
                dblPurchaseOriCost = clsExtended.IsDBNumberNull(txtPurchaseOriCost.Text)
            Else
                FirstJournalCOACode = cboPurchaseOriCost.Text("Fin_COA_Code")
                SecondJournalCOACode = cboUnrealProf.Text("Fin_COA_Code")
                ThirdJournalCOACode = cboOriAccDepn.Text("Fin_COA_Code")
                dblSalesDisposalProceed = clsExtended.IsDBNumberNull(txtPurchaseOriCost.Text)
                dblPurchaseOriCost = clsExtended.IsDBNumberNull(txtSalesDisposalProceed.Text)
                dblOriAccDepn = clsExtended.IsDBNumberNull(txtOriAccDepn.Text)
            End If
            dblUnrealisedProfitAmt = clsExtended.IsDBNumberNull(txtUnrealProf.Text)
            ' These stay zero when no adjustment row or amortise row matches the revise period.
            dblUnrealisedProfAmt = 0 : dblDeferTaxAmt = 0 : dblDTABForward = 0
            With dtEditAdjMain
                If .Rows.Count > 0 Then
                    ' The filter puts the period code inside quotes, and only the first matching
                    ' row is used.
                    Dim dr() As DataRow = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                    If dr.Length > 0 Then
                        dblUnrealisedProfAmt = clsExtended.IsDBNumberNull(dr(0).Item("UnrealProfAmt"))
                        dblDeferTaxAmt = clsExtended.IsDBNumberNull(dr(0).Item("DeferTaxAmt"))
                    End If
                End If
            End With

            ' Tables.Count is checked before Tables(0) is read, so an empty dataset leaves the
            ' brought-forward DTA balance at zero.
            With dsAmortize
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dr() As DataRow = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                            If dr.Length > 0 Then
                                dblDTABForward = clsExtended.IsDBNumberNull(dr(0).Item("DTABalBf"))
                            End If
                        End If
                    End With
                End If
            End With
            Dim blnDispFromPrev As Boolean = False
            Dim objDispAdjDetail As M_InvTranSetup_Disp
            With rbtnInvToPPE
                sDeferTaxExpenseCOA = cboDeferTax.Text("Fin_COA_Code")
                sTaxExpRealisationCOA = cboTaxExpRealisation.Text("Fin_COA_Code")
                sTaxRateCategoryCode = cboTaxRateCategory.Text("Fin_TaxRateCode")
                dblOpening = clsExtended.IsDBNumberNull(txtOpening.Text)
                sRevisePeriod = cboReviseYear.Text("FiscalYear")
                sRevisePeriodCode = cboRevisePeriod.Text("Fin_Period_Code")
                ' The With block reads only rbtnInvToPPE.Checked, which is passed as the direction
                ' flag.
                objDispAdjDetail = New M_InvTranSetup_Disp(.Checked, FirstJournalCOACode, SecondJournalCOACode, ThirdJournalCOACode, sDeferTaxExpenseCOA, sTaxExpRealisationCOA, sTaxRateCategoryCode, dblSalesDisposalProceed, dblPurchaseOriCost, dblOriAccDepn, dblUnrealisedProfitAmt, dblOpening, dblUnrealisedProfAmt, dblDTABForward, dblDeferTaxAmt, sRevisePeriod, cboRevisePeriod.Text("FiscalPeriod"), sFinCode, sRevisePeriodCode, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule, Me.Name)
            End With
            ' Both variables refer to the same object, so anything the dialog changes is visible
            ' through objDispSchedule.
            Dim objDispSchedule As M_InvTranSetup_Disp = objDispAdjDetail
            With objDispSchedule
                If blnShowForm = True Then
                    .ShowDialog()
                Else
                    .gs_FormLoadDetail()
                    .gs_SaveRecord()
                End If
                ' blnDirty and dtDispSchedule are read before Close and Dispose, while the
                ' object's state is still available.
                If .blnDirty = True Then
                    blnDispFromPrev = True
                    mblnDirty = clsData.Modified.Yes
                    blnSaveGenerateValidate = True
                    dtDispSchedule = .dtDispSchedule
                    ' Refills the disposal grid from the new table, with the refill flag set so
                    ' the grid writes do not count as user edits.
                    cboDispYearFilter_TextChanged(Nothing, Nothing)
                    pS_invisibleTaxButton()
                End If
                .Close()
                .Dispose()
                ' Only after an interactive edit that changed data, the amortisation edit is rerun
                ' through EditAmo_ClickDetail(False). This happens when the useful life is
                ' infinite or when the revise period's FullyDisp value is "Yes". For example, a
                ' finite life with FullyDisp "No" leaves the amortisation unchanged.
                If blnShowForm = True Then
                    Dim dispFullyPPE As String = "No"
                    With dtDispAdjMain
                        If .Rows.Count > 0 Then
                            Dim DRSummary As DataRow() = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                            If DRSummary.Length > 0 Then
                                dispFullyPPE = clsExtended.IsDBStrNull(DRSummary(0).Item("FullyDisp"))
                            End If
                        End If
                    End With
                    If blnDispFromPrev = True Then
                        If chkInfiniteUsefulLife.Checked = True Then
                            EditAmo_ClickDetail(False)
                        Else
                            If dispFullyPPE = "Yes" Then
                                EditAmo_ClickDetail(False)
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Unlike the click handler, failures here are reported through gclsError.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub dgvDispSchedule_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDispSchedule.CellValueChanged
        If blnNextPrevAmoSchedule = False Then
            mblnDirty = clsData.Modified.Yes
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected summary row, using its first cell as the record key. blnLoadForm is True
    ''' only while RetrieveFormData runs, and the form is marked unmodified afterwards.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        With dgvSummary
            If Not .dgvData.RowCount > 0 Then Exit Sub
            iCurRow = .dgvData.CurrentRow.Index
            sFinCode = dgvSummary.dgvData.CurrentRow.Cells(0).Value
            blnLoadForm = True
            Call RetrieveFormData()
            blnLoadForm = False
            tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
            iDeleteDirty = 1
            mblnDirty = clsData.Modified.No
        End With
    End Sub

    ''' <summary>
    ''' Any of the three amount boxes triggers the recalculations in a fixed order: unrealised
    ''' profit, then deferred tax, then openings. ps_AmortiseAmtHandler runs last because it copies
    ''' txtUnrealProf and txtDeferTax into the opening boxes.
    ''' </summary>
    Private Sub FMerge_NumberBox_UnProfit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPurchaseOriCost.TextChanged, txtOriAccDepn.TextChanged, txtSalesDisposalProceed.TextChanged
        blnDetailDirty = True
        ErrorProvider.Clear()
        ps_ComputeUnrealisedProfit()
        ps_ComputeDTA()
        ps_AmortiseAmtHandler()
    End Sub

    ''' <summary>
    ''' A changed tax rate reruns only the deferred tax and opening steps, because unrealised profit
    ''' does not read the rate here.
    ''' </summary>
    Private Sub txtTaxRateCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaxRateCategory.TextChanged
        blnDetailDirty = True
        ErrorProvider.Clear()
        ps_ComputeDTA()
        ps_AmortiseAmtHandler()
    End Sub

    ''' <summary>
    ''' Setting txtTaxRateCategory.Text to the formatted number raises its TextChanged handler when
    ''' the text differs, which recomputes deferred tax before the journal is rebuilt.
    ''' </summary>
    Private Sub Fmerge_numberBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesDisposalProceed.Validated, txtPurchaseOriCost.Validated, txtOriAccDepn.Validated, txtTaxRateCategory.Validated, txtDeferTax.Validated
        If sFinCode = "" Or blnTransactionSave Then
            txtTaxRateCategory.Text = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(txtTaxRateCategory.Text))
            pclsMInvTranSetupMain.gf_IntializeForm(dgvJournalEntry, rbtnInvToPPE, cboSales, txtSalesDisposalProceed, cboPurchaseOriCost, txtPurchaseOriCost, cboUnrealProf, txtUnrealProf, cboOriAccDepn, txtOriAccDepn, cboTaxRateCategory, txtTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, txtTotalDebit, txtTotalCredit, txtVariance)
        End If
    End Sub

    ''' <summary>
    ''' While a transaction is being saved, the typed value is taken as the total useful life before
    ''' gs_ComputeUsefulLife derives the existing and revised life fields. blnSaveGenerateValidate
    ''' is then set.
    ''' </summary>
    Private Sub txtRemainUsefulLife_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemainUsefulLife.Validated
        blnDetailDirty = True
        ErrorProvider.Clear()
        If blnTransactionSave = True Then
            iTotalUsefuleLife = clsExtended.IsDBNumberNull(txtRemainUsefulLife.Text)
        End If
        pclsMInvTranSetupMain.gs_ComputeUsefulLife(sFinCode, iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife, cboPeriod, cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, blnTransactionSave)
        blnSaveGenerateValidate = True
    End Sub

    ''' <summary>
    ''' For an existing record, the total is the periods already lapsed plus the revised remaining
    ''' life. For example, 12 lapsed and 48 revised gives a total of 60.
    ''' </summary>
    Private Sub txtRevisedUsefulLife_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRevisedUsefulLife.Validated
        blnDetailDirty = True
        ErrorProvider.Clear()
        If sFinCode <> "" Then
            iRemainUsefulLife = clsExtended.IsDBNumberNull(txtRevisedUsefulLife.Text)
            iTotalUsefuleLife = iPeriodLapsed + iRemainUsefulLife
        End If
    End Sub

    ''' <summary>
    ''' For a new record or a transaction being saved, non-historical records keep their openings
    ''' equal to the current unrealised profit and deferred tax. Historical records keep the
    ''' openings entered for them.
    ''' </summary>
    Private Sub ps_AmortiseAmtHandler()
        If sFinCode = "" Or blnTransactionSave Then
            If chkHistoricalRecord.Checked = False Then
                txtOpening.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnrealProf.Text), False)
                txtOpeningDeferTax.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtDeferTax.Text), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' iClickTime is 1 only while closing. Detail edits are carried into mblnDirty so the close
    ''' prompt sees them. Yes saves and closes, No drops the changes, and any other result leaves
    ''' the flags as they were.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        If blnDetailDirty = True Then
            mblnDirty = clsData.Modified.Yes
        End If
        Dim Result As DialogResult
        Result = clsData.gf_CloseForm(Me, mblnDirty)
        If Result = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf Result = Windows.Forms.DialogResult.No Then
            'close form
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = 0
    End Sub

End Class
