' Code-behind for the goodwill remeasurement gain/loss transaction form, holding the
' detail-capture routine and the toolbar and tab handlers. pf_SaveDetail reads the detail screen's
' controls into ByRef outputs, choosing between two parallel control sets by the selected type
' code. The close, print, copy and tab handlers coordinate through the shared flags mblnDirty,
' iDeleteDirty and iClickTime and through the record key sFinGoodwillCode. Report building and
' form initialisation are delegated to pclsTrxGoodwillScheduleMain.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports System.Windows.Forms
Imports MelbeTor
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

#Region "Declare Local Variable"
    ''' <summary>
    ''' Returns every value only through its ByRef parameters, so the caller supplies the variables
    ''' and receives the screen's current values. The routine assigns nothing when the type code
    ''' matches neither of its two cases, and the caller's variables then keep whatever they held
    ''' before the call. Account codes pass through IsDBNumberNull and then CStr, so they come back
    ''' as strings. Amounts come back as Doubles.
    ''' </summary>
    Private Sub pf_SaveDetail(ByRef sJournalCode As String, ByRef sInvestingComp As String, ByRef numCostOfInvestment As Double, ByRef numWrittenOff As Double  _
                             , ByRef numGoodwillReserve As Double, ByRef sFinWriteOffCode As String, ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String  _
                             , ByRef numGoodwillOther As Double, ByRef sFinWriteOffOCISub As String, ByRef numWrittenOffTax As Double, ByRef sFinReserveOCISub As String _
                             , ByRef numGoodwillReserveTax As Double, ByRef sFinOtherGoodwillOCISub As String, ByRef numGoodwillOtherTax As Double, ByRef sFinGainLossDisposalCode As String  _
                             , ByRef sFinAccImpairmentCode As String, ByRef sFinInvestmentCode As String, ByRef sFinShareOfResultCode As String, ByRef sFinFairValueGainLossCode As String _
                             , ByRef numFairValueShareHeldPriorSubsi As Double, ByRef numFairValueFVTPLCompLvlBF As Double, ByRef numFairValueFVTPLCompLvlCurYr As Double _
                             , ByRef numGainLossRemeasurementCompLvl As Double, ByRef numPostAcqReserveBF As Double, ByRef numPostAcqReserveCurYr As Double, ByRef numAccImpairment As Double _
                             , ByRef numFairValueFVTPL As Double, ByRef numGainLossRemeasurementBeforeOCI As Double, ByRef numOtherCIncome As Double, ByRef numGainLossRemeasurementShareHeldPriorSubsi As Double _
                             , ByRef sFinOCICode As String, ByRef numFairValueReserveCompLvl As Double, ByRef numRemeasurementRecognisedCompLvl As Double, ByRef blnSameAsGainLossRemeasurementCompLvl As Boolean _
                             , ByRef numAdjRemeasurementOCIGrpLvl As Double, ByRef sFinInvestmentSubsidiaryCode As String, ByRef sFinShareOfTaxCode As String)
        ' Handles the fields that both remeasurement types share, such as the investing company,
        ' write-off, reserve and other goodwill, with their OCI sub-categories and tax amounts.
        ' Both types read these from the same controls.
        Select Case cboType.Text("code")
            Case "W_ReMeasurementGainLossPreSubsi", "W_ReMeasureGainLossOthInvPreSubsi"
                ' The journal code is the investing company's main financial entity code, not the
                ' text shown in the combo.
                sJournalCode = cboInvComp.Text("Fin_Entity_Main_Code")
                sInvestingComp = cboInvComp.Text
                numWrittenOff = IsDBNumberNull(numWriteOff.Text)
                numGoodwillReserve = IsDBNumberNull(numReserve.Text)

                sFinWriteOffCode = CStr(IsDBNumberNull(cboWriteOff.Text("Fin_COA_Code")))
                sFinReserveCode = CStr(IsDBNumberNull(cboReserve.Text("Fin_COA_Code")))
                sFinOtherGoodwill = CStr(IsDBNumberNull(cboOtherGoodwill.Text("Fin_COA_Code")))
                numGoodwillOther = IsDBNumberNull(numOtherGoodwill.Text)
                sFinWriteOffOCISub = CStr(IsDBNumberNull(cboWriteOffOCISub.Text("Fin_OtherSubCategoryCode")))
                numWrittenOffTax = IsDBNumberNull(numWriteOffTax.Text)
                sFinReserveOCISub = CStr(IsDBNumberNull(cboReserveOCISub.Text("Fin_OtherSubCategoryCode")))
                numGoodwillReserveTax = IsDBNumberNull(numReserveTax.Text)
                sFinOtherGoodwillOCISub = CStr(IsDBNumberNull(cboOtherGoodwillOCISub.Text("Fin_OtherSubCategoryCode")))
                numGoodwillOtherTax = IsDBNumberNull(numOtherGoodwillTax.Text)
        End Select

    
        ' Handles the type-specific fields. The first case reads the plain-named controls and the
        ' second reads the "Oth"-prefixed controls, which sit on a separate layout.
        Select Case cboType.Text("code")
            Case "W_ReMeasurementGainLossPreSubsi"
                numCostOfInvestment = IsDBNumberNull(numRemainCOI.Text)
                sFinGainLossDisposalCode = CStr(IsDBNumberNull(cboOtherIncome.Text("Fin_COA_Code")))
                sFinAccImpairmentCode = CStr(IsDBNumberNull(cboAccImpairment.Text("Fin_COA_Code")))
                sFinInvestmentCode = CStr(IsDBNumberNull(cboInvestmentAssociates.Text("Fin_COA_Code")))
                sFinShareOfResultCode = CStr(IsDBNumberNull(cboShareOfResult.Text("Fin_COA_Code")))
                sFinFairValueGainLossCode = CStr(IsDBNumberNull(cboFairValueGainLoss.Text("Fin_COA_Code")))
                sFinOCICode = CStr(IsDBNumberNull(cboOCIAccCode.Text("Fin_COA_Code")))
                sFinInvestmentSubsidiaryCode = CStr(IsDBNumberNull(cboInvestmentSubsidiary.Text("Fin_COA_Code")))
                sFinShareOfTaxCode = CStr(IsDBNumberNull(cboShareOfTax.Text("Fin_COA_Code")))

                numFairValueShareHeldPriorSubsi = IsDBNumberNull(numFairValueRemain.Text)
                numFairValueFVTPLCompLvlBF = IsDBNumberNull(numRemainFVTPLCompBF.Text)
                numFairValueFVTPLCompLvlCurYr = IsDBNumberNull(numRemainFVTPLCompCurYear.Text)
                numFairValueReserveCompLvl = IsDBNumberNull(numRemainFVReserveCompLvl.Text)
                numGainLossRemeasurementCompLvl = IsDBNumberNull(numRemainTotalRemeasurementCompany.Text)
                numPostAcqReserveBF = IsDBNumberNull(numRemainPostAcqReserve.Text)
                numPostAcqReserveCurYr = IsDBNumberNull(numRemainPostAcqReserveCurYr.Text)
                numAccImpairment = IsDBNumberNull(numRemainImpairmentGoodwill.Text)
                numFairValueFVTPL = IsDBNumberNull(numRemainFVTPL.Text)
                numGainLossRemeasurementBeforeOCI = IsDBNumberNull(numRemainTotalRemeasurementOCI.Text)
                numRemeasurementRecognisedCompLvl = IsDBNumberNull(numRecognisedCompLvl.Text)
                ' The checkbox state is copied directly, without the null handling that the
                ' numeric fields get.
                blnSameAsGainLossRemeasurementCompLvl = chkRecognisedCompLvl.Checked
                numAdjRemeasurementOCIGrpLvl = IsDBNumberNull(numAdjRemeasurementBeforeOCIGrp.Text) 'Value from Main
                numOtherCIncome = IsDBNumberNull(numResultOtherCI.Text)
                numGainLossRemeasurementShareHeldPriorSubsi = IsDBNumberNull(numResultRemeasurementShareHeldPriorSubsi.Text)

            Case "W_ReMeasureGainLossOthInvPreSubsi"
                numCostOfInvestment = IsDBNumberNull(numOthRemainCOI.Text)
                sFinGainLossDisposalCode = CStr(IsDBNumberNull(cboOthOtherIncome.Text("Fin_COA_Code")))
                ' The other-investment layout has no control for these accounts, so each is
                ' explicitly set to the string "0". Because the parameters are ByRef, this
                ' overwrites any value the caller passed in.
                sFinAccImpairmentCode = CStr(0)
                sFinInvestmentCode = CStr(IsDBNumberNull(cboOthInvestmentAssociates.Text("Fin_COA_Code")))
                sFinShareOfResultCode = CStr(0)
                sFinFairValueGainLossCode = CStr(0)
                sFinOCICode = CStr(0)
                sFinInvestmentSubsidiaryCode = CStr(IsDBNumberNull(cboOthInvestmentSubsidiary.Text("Fin_COA_Code")))
                sFinShareOfTaxCode = CStr(0)

                numFairValueShareHeldPriorSubsi = IsDBNumberNull(numOthFairValueRemain.Text)
                numFairValueFVTPLCompLvlBF = IsDBNumberNull(numOthRemainFVTPLCompBF.Text)
                numFairValueFVTPLCompLvlCurYr = IsDBNumberNull(numOthRemainFVTPLCompCurYear.Text)
                numFairValueReserveCompLvl = IsDBNumberNull(numOthRemainFVReserveCompLvl.Text)
                numGainLossRemeasurementCompLvl = IsDBNumberNull(numOthRemainTotalRemeasurementCompany.Text)
                ' Post-acquisition reserve, impairment and group FVTPL are not captured for other
                ' investments. Zeroing them keeps earlier caller values from leaking into the
                ' save.
                numPostAcqReserveBF = 0
                numPostAcqReserveCurYr = 0
                numAccImpairment = 0
                numFairValueFVTPL = 0
                numGainLossRemeasurementBeforeOCI = IsDBNumberNull(numOthRemainTotalRemeasurementOCI.Text)
                numRemeasurementRecognisedCompLvl = IsDBNumberNull(numOthRecognisedCompLvl.Text)
                blnSameAsGainLossRemeasurementCompLvl = chkOthRecognisedCompLvl.Checked
                numAdjRemeasurementOCIGrpLvl = IsDBNumberNull(numOthAdjRemeasurementBeforeOCIGrp.Text) 'Value from Main
                numOtherCIncome = IsDBNumberNull(numOthResultOtherCI.Text)
                numGainLossRemeasurementShareHeldPriorSubsi = IsDBNumberNull(numOthResultRemeasurementShareHeldPriorSubsi.Text)
        End Select
    End Sub

    ''' <summary>
    ''' iClickTime is raised to 1 for the length of the close sequence. While it is 1,
    ''' tabpDetails_Leave skips its own save prompt, so the user is asked only once.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1

        ' gf_CloseForm receives the form and the dirty flag and returns the user's answer. A Yes
        ' answer routes into the save-and-close handler instead of duplicating the save logic
        ' here.
        Dim dlgAnswer As DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgAnswer = Windows.Forms.DialogResult.Yes Then '3.5.0.13 start
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgAnswer = Windows.Forms.DialogResult.No Then
            ' Reset only after No; after Cancel or a failed save the edits stay marked.
            mblnDirty = False
        End If
        ' Cleared after every path, including Cancel, so later tab leaves prompt again.
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Runs only when the user holds the view-report permission.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Try
            With pclsTrxGoodwillScheduleMain
                If .gf_ValidateViewReportUserSecurities() = True Then
                    ' Both control sets are passed, the plain ones and the "Oth" ones, together
                    ' with cboType. The report can therefore take its figures from whichever
                    ' layout the type selects.
                    .GenerateReport(cboType, numFairValueResult, numResultCOI, numResultFVTPLCompBF _
                                   , numResultFVTPLCompCurYear, numResultFVReserveCompLvl, numResultTotalRemeasurementCompany, dgResult1 _
                                   , numResultPostAcqReserve, dgResult2, numResultPostAcqReserveCurYr, numResultImpairmentGoodwill, numResultFVTPL _
                                   , numResultOtherCI, numResultRemeasurementShareHeldPriorSubsi _
                                   , numOthFairValueResult, numOthResultCOI, numOthResultFVTPLCompBF _
                                   , numOthResultFVTPLCompCurYear, numOthResultFVReserveCompLvl, numOthResultTotalRemeasurementCompany _
                                   , numOthResultOtherCI, numOthResultRemeasurementShareHeldPriorSubsi)

                    ' Processing uses the entity, type and date chosen on screen and a new report
                    ' container. Errors are reported through the MDI error provider.
                    .gf_ProcessReport(fMdiForm.ErrorProvider, My.Forms.mdiMain, New MelbeTor.Rpt_Container, cboType, cboEntity, dtpDate)
                End If
            End With
        Catch ex As Exception
            ' Any failure while building or showing the report restores the default cursor on
            ' the main MDI form and tells the user why no report appeared.
            My.Forms.mdiMain.Cursor = Cursors.Default
            ' The exception text is shown with the form caption as the title.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tlbBsForm_TToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        ' Copying requires the batch-process permission. It does nothing unless a saved record is
        ' loaded, which means a non-zero sFinGoodwillCode.
        If pclsTrxGoodwillScheduleMain.gf_ValidateBatchProcessUserSecurities() = True Then
            Dim dlgResult As DialogResult

            If sFinGoodwillCode <> 0 Then
                dlgResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, _
                                                   MessageBoxIcon.Information, False)
                If dlgResult = Windows.Forms.DialogResult.Yes Then
                    'prepare screen for new entry
                    sFinGoodwillCode = 0
                    ' Only the key and the flags change here. The entered values remain on screen,
                    ' and the dirty flags are reset so the copy does not start out as unsaved
                    ' edits.
                    iDeleteDirty = False
                    mblnDirty = False
                    fMdiForm.ErrorProvider.Clear()
                End If
            End If
        End If
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the tab whose initialisation fills dgvSummary. Returning to it discards the
        ' detail entry through the shared and local clears and then reloads the summary grid and
        ' every combo.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxGoodwillScheduleMain

                .gf_ClearForm(Me)
                ClearForm()
                .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL _
                                                                , cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, cboFairValueGainLoss _
                                                                , cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, cboShareOfTax _
                                                                , cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
            End With

            ' Stale validation marks and both dirty flags are cleared, so the freshly initialised
            ' screen counts as unchanged.
            fMdiForm.ErrorProvider.Clear()
            mblnDirty = False
            iDeleteDirty = False
        Else
            ' The percentage shareholding combo can be used only once an entity is chosen, because
            ' an empty or blank entity keeps it disabled.
            If cboEntity.Text.Trim <> "" Then
                cboPerentageShareHolding.Enabled = True
            Else
                cboPerentageShareHolding.Enabled = False
            End If
            ' Opening the details tab is not itself an edit, so any dirty state raised by the
            ' combo toggling above is cleared.
            mblnDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Validation marks belong to the details page, so they are cleared whenever focus leaves it.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        fMdiForm.ErrorProvider.Clear()

        ' When iClickTime is 1 the close handler is already prompting, and this handler does
        ' nothing.
        If iClickTime = 1 Then
        Else
            ' The prompt appears only when focus has moved to the tab strip itself, meaning the
            ' user is switching tabs. Leaving the page for a control on the same page does not
            ' prompt.
            If tabInfomation.Focused Then
                With pclsTrxGoodwillScheduleMain
                    ' A Yes answer saves and prepares a new entry. Any answer other than Yes
                    ' clears and reinitialises the form, which drops the unsaved values.
                    If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                        tlbBsForm_ToolBarbtnSaveNNew_Click() '3.5.0.13 
                    Else
                        .gf_ClearForm(Me)
                        ClearForm()
                        .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL _
                                                                , cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, cboFairValueGainLoss _
                                                                , cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, cboShareOfTax _
                                                                , cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)

                        ' The form has just been reset, so both dirty flags start clean for the
                        ' next entry.
                        mblnDirty = False
                        iDeleteDirty = False
                    End If
                End With
            End If
        End If
    End Sub
#End Region
End Class
