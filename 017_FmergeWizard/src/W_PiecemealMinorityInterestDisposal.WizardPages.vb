' Pages of a wizard that records a piecemeal disposal of minority interest, run in this order:
' entity and group, investment, shares issued, disposal pick, disposal detail, accounts, and
' result. Each CloseFromNext handler checks its page; it either sets IsValidating False to keep
' the user on the page, or points WizardStep0 at the next page. Most ShowFromNext handlers fill
' their grid only when it is empty, so going Back and Next again keeps the user's edits. The
' selected entity, group, period and percentage are shared by every page. The last page builds the
' journal in dgResult, saves it in one transaction and opens it in the journal entry form.
Imports DrateTix.UI

Imports FMergeBusiness.clsTrial_Balance
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsAdjustDetails
Imports FMergeBusiness.clsAdjustment
Imports FMergeBusiness.clsWProcess
Imports FMergeBusiness.clsMasterCOA
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsReport
Imports FMergeBusiness.clsUserTable
Imports FMergeBusiness.clsTransDate
Imports FMergeBusiness.clsMajorFx
Imports FMergeBusiness.clsMapGroup
Imports FMergeBusiness.clsTrxGroup
Imports FMergeBusiness.clsTrxEntity
Imports FMergeBusiness.clsTrxEntityFx
Imports FMergeBusiness.clsTrxEntityTotalShareIssued
Imports FMergeBusiness.clsTrxEntityLoanReceivable
Imports FMergeBusiness.clsTrxEntityLoanPayable
Imports FMergeBusiness.clsWProcessSubsiShareRef
Imports FMergeBusiness.clsWProcessSubsiShareTB
Imports FMergeBusiness.clsWProcessDisposalTB
Imports FMergeBusiness.clsWProcessOBTB
Imports FMergeBusiness.clsWProcessPreAcqRetainEarnTB
Imports FMergeBusiness.clsWProcessPreAcqCapReserveTB
Imports FMergeBusiness.clsWPreAcqGoodWill
Imports FMergeBusiness.clsWPostAcqGoodWill
Imports FMergeBusiness.clsWPostAcqReserve
Imports FMergeBusiness.clsWProcessShareAcqWO
Imports FMergeBusiness.clsWDisposalGainLoss
Imports FMergeBusiness.clsWPostAcqGoodWillTB
Imports FMergeBusiness.clsWNonControllingInterest
Imports FMergeBusiness.clsWCurrentYearProfit
Imports FMergeBusiness.clsWIncomeStatement
Imports FMergeBusiness.clsWMinorityInterestAdjustment
Imports FMergeWizard.clsMIAGrowth
Imports FMergeBusiness.clsWPiecemealMinorityInterestDisposal
Imports FMergeBusiness.clsReTamInvestmentAccount
Imports FMergeBusiness.clsWProcessEliminateReserveTB
Imports FMergeBusiness.clsWBSPiecemealAdjustments
Imports FMergeBusiness.clsWProcessMinorityTB
Imports FMergeBusiness.clsIncomeStatementFunc
Partial Public Class W_PiecemealMinorityInterestDisposal
    Inherits System.Windows.Forms.Form
#Region "Declaration"
#Region "Validation"

    ''' <summary>
    ''' CellLeave calls this handler too, so the account description and type lookups run again when
    ''' the user only moves out of a column without editing it.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        ' Works on the event's cell whatever the selection. It clears the selected cell's
        ' error before the lookups fill in description and type.
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)
        End If
    End Sub
    Private Sub dgAcquisitionII_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Every total is set to zero before the branch, so unticking leaves all three totals at zero
    ''' while it clears the row ticks.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        Dim intRow As Integer
        If chkCostCheck.Checked = True Then
            ' Ticking marks every row in column 10 and adds up cost, forex cost and shares from
            ' all rows, whatever each row's own tick was before; rows costing 100 and 250 give
            ' 350.
            For intRow = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRow).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intRow).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intRow).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intRow).Cells("NoOfSharePurchased").Value)
            Next
            ' FormatNumber gets False as its digit count, which converts to 0, so 1234.6 is shown
            ' as 1235 with the regional digit grouping.
            numCost.Text = FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = FormatNumber(numSharePurchase.Text, False)
        Else
            For intRow = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRow).Cells(10).Value = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Works like the cost check box: it ticks column 5 in every row and sums TotalShareIssued, or
    ''' clears the ticks and leaves the total at zero.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text = 0
        Dim intRow As Integer
        If chkShareCheck.Checked = True Then
            For intRow = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intRow).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intRow).Cells("TotalShareIssued").Value)
                numShareholding.Text = FormatNumber(numShareholding.Text, False)
            Next
        Else
            For intRow = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intRow).Cells(5).Value = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Blank or null input is passed through IsDBNumberNull before it is formatted, so the box ends
    ''' up holding a whole number with no decimals.
    ''' </summary>
    Private Sub numCost_Validated(sender As Object, e As EventArgs) Handles numCost.Validated
        numCost.Text = FormatNumber(IsDBNumberNull(numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(sender As Object, e As EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = FormatNumber(IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(sender As Object, e As EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = FormatNumber(IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareholding_Validated(sender As Object, e As EventArgs) Handles numShareholding.Validated
        numShareholding.Text = FormatNumber(IsDBNumberNull(numShareholding.Text), False)
    End Sub

#End Region
    ''' <summary>
    ''' Back from the first page goes to the intro; IsCancel is False only here, while every later
    ''' page sets it True.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False

    End Sub
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        ' Entity and group are required because every later page loads its grids from these two
        ' selections.
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If
        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If
        ' A blank percentage skips this check. Otherwise the text is compared as a number: 0 is
        ' rejected, 100 passes and 100.5 is rejected. Text that is not a number throws, and the
        ' catch shows the same error.
        If cboPercentageShareholding.Text <> "" Then
            Try
                If cboPercentageShareholding.Text <= 0 Or cboPercentageShareholding.Text > 100 Then
                    ErrorProvider.SetError(cboPercentageShareholding, resourcesError.GetString("InvalidPercentage"))
                    WizardSubsi.IsValidating = False
                    Exit Sub
                End If
            Catch ex As Exception
                ErrorProvider.SetError(cboPercentageShareholding, resourcesError.GetString("InvalidPercentage"))
                WizardSubsi.IsValidating = False
                Exit Sub
            End Try
        End If
        ' The year-lock check runs last, so an empty entity or group is reported first.
        If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
            Exit Sub
        End If
        WizardSubsi.IsValidating = True
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' A grid that already has rows is kept, so the user's ticks survive going Back and
            ' Next again.
            If dgInvestment.RowCount > 0 Then Exit Sub
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", True, False)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ' When the percentage works out to zero, the shares purchased must be negative: -500
            ' passes, while 0 and 500 are both rejected with the VerifyNegative message.
            If IsDBNumberNull(cboPercentageShareholding.Text) = 0 Then
                If IsDBNumberNull(numSharePurchase.Text) >= 0 Then
                    ErrorProvider.SetError(numSharePurchase, resourcesError.GetString("VerifyNegative"))
                    WizardInvestment.IsValidating = False
                    Exit Sub
                End If
            End If
            WizardInvestment.IsValidating = True
            WizardStep0.NextTo(WizardShareIssue)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' Loads the shares issued for the chosen entity only once, like the investment grid.
            If dgShareholding.RowCount > 0 Then Exit Sub
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' When the percentage is zero, the total shares issued must be above zero, so 0 is
            ' rejected here.
            If IsDBNumberNull(cboPercentageShareholding.Text) = 0 Then
                If IsDBNumberNull(numShareholding.Text) <= 0 Then
                    ErrorProvider.SetError(numShareholding, resourcesError.GetString("InvalidTotSharedIssued"))
                    WizardShareIssue.IsValidating = False
                    Exit Sub
                End If
            End If
            WizardShareIssue.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionI)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If dgAcquisitionI.RowCount > 0 Then Exit Sub
            ' Lists the available disposal records for the entity under the AddDisposal mode. The
            ' next page reads the date and disposal type from the ticked row.
            pclsWProcessDisposalTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddDisposal")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Dim intRow As Integer
        Dim blnCheck As Boolean

        Try
            blnCheck = False
            ' Exactly one row must be ticked. A second tick fails as soon as it is found, and no
            ' tick fails after the loop; both give the same error.
            For intRow = 0 To dgAcquisitionI.RowCount - 1
                If dgAcquisitionI.Rows(intRow).Cells("Select").Value Then
                    If blnCheck Then
                        ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                        WizardAcquisitionI.IsValidating = False
                        Exit Sub
                    Else
                        blnCheck = True
                    End If
                End If
            Next
            If Not blnCheck Then
                ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionI.IsValidating = False
                Exit Sub
            End If
            WizardAcquisitionI.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionII)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try

    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Unlike the earlier pages, this one rebuilds its grids every time it is shown, so a different
    ''' pick on the previous page is always picked up.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Dim dtpPeriod As DateTimePicker = Nothing
        Try
            Dim strDispType As String
            Dim intRow As Integer

            ' The picker is created only to carry the chosen row's date into the initializers. It
            ' is disposed on both the normal and the error path.
            dtpPeriod = New Windows.Forms.DateTimePicker
            strDispType = ""
            numDispClosingRate.Enabled = False
            numDispAvrRate.Enabled = False
            ' A new dgDisposalIII is created on each visit and filled next to the visible grid.
            ' The result page later passes it to the journal generator.
            dgDisposalIII = New DrateTix.FMerge_DataGridViewEntry
            ' Only the first ticked row is read; the previous page allows just one.
            For intRow = 0 To dgAcquisitionI.RowCount - 1
                If dgAcquisitionI.Rows(intRow).Cells("Select").Value Then
                    dtpPeriod.Value = dgAcquisitionI.Rows(intRow).Cells("Trx_Date").Value
                    strDispType = dgAcquisitionI.Rows(intRow).Cells("DisposalType").Value
                    Exit For
                End If
            Next
            ' The rate boxes go to this initializer before their Text is read on the next two
            ' lines, so both grids get whatever rates it leaves there.
            pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, dtpPeriod, strDispType, numDispClosingRate, numDispAvrRate)
            ' The two calls differ only in the Boolean flag: False fills the editable
            ' dgAcquisitionII and True fills dgDisposalIII.
            pclsWProcessDisposalTB.gf_WizardDisposalInitialize(dgAcquisitionII, cboEntity, 2, dtpPeriod, strDispType, numDispAvrRate.Text, numDispClosingRate.Text, False, "")
            pclsWProcessDisposalTB.gf_WizardDisposalInitialize(dgDisposalIII, cboEntity, 2, dtpPeriod, strDispType, numDispAvrRate.Text, numDispClosingRate.Text, True, "")
            dgAcquisitionII.Columns("Rate").Visible = False
            dtpPeriod.Dispose()
        Catch ex As Exception
            If dtpPeriod IsNot Nothing Then dtpPeriod.Dispose()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            ' An empty disposal grid blocks Next, because the journal is built from these rows.
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If

            WizardAcquisitionII.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try

    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ' A minority interest account is always required. The other goodwill account is
            ' required only when the impairment amount is above zero, so an amount of 0 lets a
            ' blank account through.
            If cboMinorityInterest.Text = "" Then
                ErrorProvider.SetError(cboMinorityInterest, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If
            If IsDBNumberNull(numGoodwillImpairmentAmt.Text) > 0 Then
                If cboOtherGoodwill.Text = "" Then
                    ErrorProvider.SetError(cboOtherGoodwill, resourcesError.GetString("NoLevelFourCOA"))
                    WizardCOA.IsValidating = False
                    Exit Sub
                End If
            End If
            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' dgResult is set up before the generator fills it and is kept disabled, so the user
            ' cannot edit the journal lines on this page.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False

            ' The generator gets the disposal grids, rates, totals, percentage and minority
            ' interest fields. The same intMICOACode, numMIAmt, numMIRate and numMIForexAmt are
            ' later passed to gf_SaveGoodwill, which links the preview to the save.
            pclsWPiecemealMinorityInterestDisposal.gf_Generate_JournalDips(dgAcquisitionII, dgResult, cboMinorityInterest, numShareholding, numSharePurchase, numDispClosingRate, txtTotalDebit, txtTotalCredit, cboPercentageShareholding, dgDisposalIII, numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, Me.Name, cboOtherGoodwill, numGoodwillImpairmentAmt)
            dgResult.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True

    End Sub

    ''' <summary>
    ''' Reverses the earlier journal, saves the result and the disposal trial balance in one
    ''' transaction, writes the audit trail and hands the result to journal entry.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False
        Try
            ' The permission check comes before any transaction starts, so a refused user changes
            ' nothing.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' iGoodWillCode is reset to zero and then passed to both saves, so both start from the
            ' same code on every run.
            iGoodWillCode = 0
            Dim ErrorMesg As String = ""
            Dim gsEvent As String = ""
            ' This check box is never shown. It passes an unticked reversal option to the reversal
            ' call.
            Dim chkReversal As New CheckBox
            chkReversal.Checked = False

            ' The reversal and both saves share one transaction. blnInTrans tells the catch
            ' whether a rollback is still needed.
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkReversal, Me.Name, ErrorMesg, False, gsEvent)
            With pclsWPiecemealAcquisitionGoodwill
                .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, iGoodWillCode, dtpDate, _
                                 intMICOACode, numMIAmt, numMIRate, numMIForexAmt, 0, 0, 0, 0, 0, 0, _
                                 cboGroup.Text("Fin_Entity_Main_Code"), txtAggregateCode2.Text, False, "", 0)
                ' The second save stores the disposal grid under the AddDisposal mode, the same
                ' mode used to list disposals on the disposal pick page.
                .gf_SaveGoodwill(dgAcquisitionII, "AddDisposal", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, iGoodWillCode, dtpDate)
            End With
            clsConnection.gf_CommitTrans()
            ' After the commit the flag is cleared, so a later failure in the audit or in opening
            ' the form does not roll back data that is already saved.
            blnInTrans = False

            ' The audit row and the journal handoff happen only when the generator produced
            ' journal lines.
            If dgResult.RowCount > 0 Then
                Dim iYear As String = ""
                Dim iMonth As String = ""
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), iYear, iMonth)
                ' If the audit insert fails, the wizard stays on this page even though the journal
                ' has already been committed.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", iYear, iMonth, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' The journal entry form is loaded from the executable in the startup folder by
                ' reflection. GetType is called with throwOnError True, so a missing type throws
                ' into the catch rather than returning Nothing.
                Dim assemName As New System.Reflection.AssemblyName()
                assemName.CodeBase = Application.StartupPath & "\ObreRix.exe"
                Dim tType As System.Type = System.Reflection.Assembly.Load(assemName).GetType("ObreRix.Trx_JournalEntry", True, True)
                If Not tType Is Nothing Then
                    Dim fForm As Form = CType(Activator.CreateInstance(tType), Form)
                    fForm.StartPosition = FormStartPosition.CenterScreen
                    ' gf_LoadWizardResult is called late-bound by name, so its signature must
                    ' match these arguments at run time. The wizard closes only after this
                    ' handoff.
                    CallByName(fForm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, _
                               False, False, False, True, "", ErrorMesg, False, gsEvent)
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' A rollback runs only while the transaction is still open. Each error keeps the user
            ' on the page and goes to the shared error handler.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region
End Class
