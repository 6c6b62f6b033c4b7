' Runs a wizard that walks from a subsidiary and period, through investment, total shareholding,
' one chosen acquisition row, disposal details, current and previous trial balances and two
' account choices, to a generated journal. Each page's CloseFromNext handler checks that page's
' inputs and either blocks it with IsValidating = False or moves WizardStep0 on with NextTo, while
' CloseFromBack handlers step back one page. ShowFromNext handlers fill each page's grid through
' business-layer helpers, mostly keyed on cboEntity chosen on the first data page. The progress
' page builds the journal into dgResult, then on Next reverses the earlier journal and saves the
' result in one transaction, writes an audit record and passes the grid to the journal entry
' screen.
Imports System.Drawing.Color
Imports System
Imports System.ComponentModel
Imports DrateTix.UI.Wizard
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
Imports FMergeExt
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Data

Partial Public Class W_ComputationMIExchangeReservePMAcqTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The percentage, account code and MI amount, rate and forex fields are passed to
    ''' gf_Generate_Journal when the progress page is shown and again to gf_SaveGoodwill when it
    ''' closes. Nothing else in this file assigns them, so they carry values between those two
    ''' calls.
    ''' </summary>
    Private numPercentage As Double
    Private intMICOACode As Integer
    Private numMIAmt As Double
    Private numMIRate As Double
    Private numMIForexAmt As Double
    ''' <summary>
    ''' Reset to 0 each time the previous trial balance page is shown, then passed to that page's
    ''' fill call and later to gf_Generate_Journal. Whatever it holds after the fill is what the
    ''' journal computation receives.
    ''' </summary>
    Private intPreviousPeriodCode As Integer

    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardIntro As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents WizardSubsi As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents WizardInvestment As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents dgInvestment As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents WizardShareIssue As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents numShareholding As DrateTix.FMerge_NumberBox
    Friend WithEvents dgShareholding As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents WizardAcquisitionI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        ' After the box loses focus its text is rewritten through IsDBNumberNull and FormatNumber,
        ' so the shareholding always shows in the shared number format.
        numShareholding.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareholding.Text), False)
    End Sub

    '=========================================================================================================================================
    'SECTION 1 : Wizard: Subsidiary Information Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WhizardSubsi_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Going back to the intro page is the only move in this file that sets IsCancel to False.
        ' Every other page transition sets it to True.
        WizardStep0.NextTo(Me.WizardIntro)
        WizardStep0.IsCancel = False
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardSubsi_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Checks run in a fixed order and stop at the first failure: entity, then group, then
        ' aggregate code, then the year lock. Only one field is flagged at a time. Example: with
        ' both entity and group blank, only cboEntity shows an error until it is filled.
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(Me.cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(Me.cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(Me.txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(Me.WizardInvestment)
            WizardStep0.IsCancel = True
        End If
    End Sub

    '=========================================================================================================================================
    'SECTION 2 : Wizard: Investment in Subsidiary Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardInvestment_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(Me.WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardInvestment_ShowFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' The grid is filled only the first time the page is shown. Returning here with Back
            ' and then Next keeps the rows and any edits instead of reloading them.
            If dgInvestment.RowCount > 0 Then Exit Sub
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)

        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardInvestment_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext

        Try
            ' Only a share purchase count that converts to exactly zero is rejected here. Any
            ' other value lets the wizard advance to the total shareholding page.
            If IsDBNumberNull(Me.numSharePurchase.Text) = 0 Then
                ErrorProvider.SetError(Me.numSharePurchase, resourcesError.GetString("InvalidtxtNoofShare"))
                Me.WizardInvestment.IsValidating = False
            Else
                Me.WizardInvestment.IsValidating = True
                WizardStep0.NextTo(Me.WizardShareIssue)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    '=========================================================================================================================================
    'SECTION 3 : Wizard: Total Shareholding Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardShareIssue_showFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' Same once-only fill as the investment page. A grid that already has rows is left
            ' untouched.
            If dgShareholding.RowCount > 0 Then Exit Sub
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardShareIssue_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext

        Try
            ' Total shares issued must be strictly positive, so both zero and negative entries
            ' block the page.
            If IsDBNumberNull(Me.numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(Me.numShareholding, resourcesError.GetString("InvalidTotSharedIssued"))
                Me.WizardShareIssue.IsValidating = False
            Else
                Me.WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(Me.WizardAcquisitionI)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardShareIssue_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(Me.WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    '=========================================================================================================================================
    'SECTION 4 : Wizard: Acquisition/Disposal & Goodwill / Surplus Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionI_ShowFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            ' The acquisition grid is loaded once, with the "AddDisposal" mode passed to the
            ' retrieval. Later visits keep the user's ticks.
            If dgAcquisitionI.RowCount > 0 Then Exit Sub
            pclsWProcessDisposalTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddDisposal")
        Catch ex As Exception

        End Try

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionI_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        ' blnNoError is set by the first ticked row, so a second ticked row finds it already True
        ' and fails. The page passes only when exactly one row has a true value in column 4.
        ' Example: ticks on rows 1 and 3 fail at row 3 with W_AcquisitionGoodWillTB, and no ticks
        ' fail after the loop with InvalidtxtEntityAssociateCost.
        Dim intcnt As Integer
        Dim blnNoError As Boolean
        Try
            blnNoError = False
            For intcnt = 0 To dgAcquisitionI.RowCount - 1
                If dgAcquisitionI.Rows(intcnt).Cells(4).Value Then
                    If blnNoError Then
                        ErrorProvider.SetError(Me.dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                        WizardAcquisitionI.IsValidating = False
                        Exit Sub
                    Else
                        blnNoError = True
                    End If
                End If
            Next

            If blnNoError = False Then
                ErrorProvider.SetError(Me.dgAcquisitionI, resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                Me.WizardAcquisitionI.IsValidating = False
            Else
                Me.WizardAcquisitionI.IsValidating = True
                WizardStep0.NextTo(Me.WizardAcquisitionII)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionI_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        WizardStep0.NextTo(Me.WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    '=========================================================================================================================================
    'SECTION 5 : Wizard: Disposal & Gain/Loss Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionII_ShowFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        ' dtpDispDate is a temporary picker that is never placed on the form. It only carries the
        ' chosen row's date into the rate lookup and is disposed at the end of the handler.
        Dim dtpDispDate As DateTimePicker
        Dim strDispType As String
        Dim intcnt As Integer

        Try
            dtpDispDate = New DateTimePicker
            strDispType = ""
            numDispClosingRate.Enabled = False
            numDispAvrRate.Enabled = False

            ' Takes the first row whose Select cell is true, which the previous page has limited
            ' to exactly one. If no row is ticked, the picker keeps its default date and the
            ' disposal type stays empty.
            For intcnt = 0 To dgAcquisitionI.RowCount - 1
                If dgAcquisitionI.Rows(intcnt).Cells("Select").Value Then
                    dtpDispDate.Value = dgAcquisitionI.Rows(intcnt).Cells("Trx_Date").Value
                    strDispType = dgAcquisitionI.Rows(intcnt).Cells("DisposalType").Value
                    Exit For
                End If
            Next
            ' release 5.3
            pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, dtpDispDate, strDispType, numDispClosingRate, numDispAvrRate)
            ' The rate lookup above uses the selected row's date, while this disposal grid is
            ' filled against the wizard's own date in dtpDate, together with the same disposal
            ' type.
            pclsWProcessDisposalTB.gf_WizardDisposalInitialize(dgAcquisitionII, cboEntity, dtpDate, strDispType)
            ' The Rate column is hidden after the grid is filled by the call above.
            dgAcquisitionII.Columns("Rate").Visible = False
            dtpDispDate.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionII_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(Me.WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardAcquisitionII_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext

        Try
            ' An empty disposal grid blocks the page. Any row count above zero lets it continue to
            ' the trial balance page.
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(Me.dgAcquisitionII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                Me.WizardAcquisitionII.IsValidating = False
            Else
                Me.WizardAcquisitionII.IsValidating = True
                WizardStep0.NextTo(Me.WizardTrialBalance)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    '=========================================================================================================================================
    'SECTION 6 : Wizard: Trial Balance (Current FY) Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardTrialBalance_ShowFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardTrialBalance_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardTrialBalance.ShowFromNext

        ' Unlike the earlier pages, this page has no row-count guard, so the current trial balance
        ' grid is rebuilt every time the page is reached with Next. The rate boxes are disabled,
        ' so they only display the closing and average rates.
        Try
            numTBClosingRate.Enabled = False
            numTBAvrRate.Enabled = False

            pclsWProcessTB.gf_WizardTBInitialize(dgTrialBalance)
            ' The "current" mode with a period code of 0 selects the current-year balances for the
            ' chosen entity and period. The two rate boxes are passed in with the grid.
            pclsWProcessTB.gf_WizardMIExchangeReservePMAcqTBInitialize(dgTrialBalance, cboEntity, cboPeriod, numTBClosingRate, numTBAvrRate, "current", 0)
            ' Rate, Debit and Credit columns are hidden after the fill, leaving the remaining
            ' balance columns visible.
            dgTrialBalance.Columns("Rate").Visible = False
            dgTrialBalance.Columns("Debit").Visible = False
            dgTrialBalance.Columns("Credit").Visible = False
        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardTrialBalance_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardTrialBalance_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromBack
        WizardStep0.NextTo(Me.WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardTrialBalance_CloseFromNext
    ' Description:  Close from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardTrialBalance_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromNext

        Try
            ' Having no trial balance rows stops the wizard here with VerifyImportTBError.
            If dgTrialBalance.RowCount = 0 Then
                ErrorProvider.SetError(Me.dgTrialBalance, resourcesError.GetString("VerifyImportTBError"))
                Me.WizardTrialBalance.IsValidating = False
            Else
                Me.WizardTrialBalance.IsValidating = True
                WizardStep0.NextTo(Me.WizardTrialBalance2)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardTrialBalance2_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardTrialBalance2.ShowFromNext

        Try
            ' The caption is rebuilt on each visit from lblPeriod, so it follows whatever period
            ' wording that label currently shows.
            Label121.Text = "Detail of previous " & lblPeriod.Text & " trial balance"

            numPrevTBClosingRate.Enabled = False
            numPrevAvrRate.Enabled = False

            ' Resetting the field before the fill means each visit starts from 0 rather than from
            ' a value left by an earlier visit.
            intPreviousPeriodCode = 0

            pclsWProcessTB.gf_WizardTBInitialize(dgTrialBalance2)

            ' Same fill as the current page but in "previous" mode, with its own grid and rate
            ' boxes. Both trial balance grids are later handed to gf_Generate_Journal.
            pclsWProcessTB.gf_WizardMIExchangeReservePMAcqTBInitialize(dgTrialBalance2, cboEntity, cboPeriod, numPrevTBClosingRate, numPrevAvrRate, "previous", intPreviousPeriodCode)

            dgTrialBalance2.Columns("Rate").Visible = False
            dgTrialBalance2.Columns("Debit").Visible = False
            dgTrialBalance2.Columns("Credit").Visible = False

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardTrialBalance2_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance2.CloseFromBack
        WizardStep0.NextTo(WizardTrialBalance)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardTrialBalance2_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance2.CloseFromNext

        Try
            ' The previous-period grid must also have at least one row before the account
            ' selection page opens.
            If dgTrialBalance2.RowCount = 0 Then
                ErrorProvider.SetError(Me.dgTrialBalance2, resourcesError.GetString("VerifyImportTBError"))
                Me.WizardTrialBalance2.IsValidating = False
            Else
                Me.WizardTrialBalance2.IsValidating = True
                WizardStep0.NextTo(Me.WizardCOA)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    '=========================================================================================================================================
    'SECTION 7 : Wizard: Minority Interest & Exchange Reserve Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardCOA_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardCOA_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(Me.WizardTrialBalance2)
        WizardStep0.IsCancel = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardCOA_CloseFromNext
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardCOA_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ' Both the minority interest and exchange reserve accounts must be chosen. The first
            ' one that is blank is flagged with NoLevelFourCOA, and the second is checked only
            ' once the first is filled.
            If cboMinorityInterest.Text = "" Then
                ErrorProvider.SetError(cboMinorityInterest, resourcesError.GetString("NoLevelFourCOA"))
                Me.WizardCOA.IsValidating = False
            ElseIf cboExchangeReserve.Text = "" Then
                ErrorProvider.SetError(cboExchangeReserve, resourcesError.GetString("NoLevelFourCOA"))
                Me.WizardCOA.IsValidating = False
            Else
                Me.WizardCOA.IsValidating = True
                WizardStep0.NextTo(Me.WizardProgress)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    '=========================================================================================================================================
    'SECTION 8 : Wizard: Process Page
    '=========================================================================================================================================
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardProgress_ShowFromNext
    ' Description:  Show from Next button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext

        Try
            ' The result grid is first set up with empty arguments, then filled by
            ' gf_Generate_Journal from the disposal grid, both trial balances, the two chosen
            ' accounts, the share counts and all six rate boxes. That call also receives the total
            ' boxes that the close handler later checks.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' release 4.0 : grouping Acq & PB to be optional and not shown in completion entry

            pclsWComputationMIExchangeReservePMAcqTB.gf_Generate_Journal(dgResult, dgAcquisitionII, dgTrialBalance, dgTrialBalance2, cboMinorityInterest, cboExchangeReserve, numShareholding, numSharePurchase, numTBClosingRate, numPrevTBClosingRate, _
                                                                         numTBAvrRate, numDispClosingRate, numDispAvrRate, txtTotalDebit, txtTotalCredit, numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, cboPeriod, intPreviousPeriodCode)
            ' The generated journal is left read-only on this page. Hidden forex and rate columns
            ' leave only the posting view.
            dgResult.Enabled = False

            ' release 5.4
            dgResult.Columns("Forex_Debit").Visible = False
            dgResult.Columns("Forex_Credit").Visible = False
            dgResult.Columns("Rate").Visible = False
        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardProgress_CloseFromBack
    ' Description:  Close from Back button
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardProgress_CloseFromBack(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(Me.WizardCOA)
        WizardStep0.IsCancel = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    ' Procedure:    WizardProgress_CloseFromNext
    ' Description:  Close from Next button: reverse the earlier journal, save the result and hand it to the journal entry screen
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub WizardProgress_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' blnInTrans is True only between BeginTrans and CommitTrans, so the Catch rolls back only
        ' when a failure happens inside the transaction. Example: an error in gf_SaveGoodwill
        ' rolls back both the save and the reversal, while an error in the audit insert or in
        ' loading the journal screen comes after the commit and leaves the data saved.
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            WizardProgress.IsValidating = True

            ' The permission check runs before any database work, so a refusal leaves nothing to
            ' roll back.
            If clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' Rows with both totals at zero leave nothing to post.
            If dgResult.RowCount > 0 Then
                ' If the generated journal has rows but both the debit and credit totals convert
                ' to zero, the wizard stops without an error message and without saving.
                If clsExtended.IsDBNumberNull(txtTotalDebit.Text) = 0 And clsExtended.IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End If

            ' GoodWillCode is reset to 0 before it is passed to gf_SaveGoodwill, so each run
            ' starts from 0.
            GoodWillCode = 0
            ' This wizard has no group option, so an unticked box stands for it.
            Dim chkIsGroup As New CheckBox
            chkIsGroup.Checked = False
            Dim Postpone As String = ""
            Dim strCurrency As String = ""

            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' The reversal runs before the save and inside the same transaction. If the save
            ' fails, the earlier journal is not left reversed. Postpone and strCurrency start
            ' empty and are later passed on to the journal entry screen.
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkIsGroup, Me.Name, Postpone, False, strCurrency)
            ' CInt on the group's main code throws if that value is not numeric. The throw happens
            ' inside the transaction, so the reversal is rolled back.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, Nothing, numPercentage, 0, GoodWillCode, dtpDate, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, 0, 0, 0, 0, 0, 0, CInt(cboGroup.Text("Fin_Entity_Main_Code")), txtAggregateCode2.Text, chkIsGroup.Checked, "", 0)
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' With no result rows the transaction still commits, but no audit record is written,
            ' no journal screen opens and the wizard stays open.
            If dgResult.RowCount > 0 Then
                Dim FiscalYear As String = ""
                Dim FiscalPeriod As String = ""
                ' FiscalYear and FiscalPeriod are filled from the selected period code and then
                ' written to the audit record.
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), FiscalYear, FiscalPeriod)
                ' A failed audit insert keeps the wizard open, but the journal saved above has
                ' already been committed.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", FiscalYear, FiscalPeriod, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' The result goes to the journal entry screen, loaded late-bound from the main program.
                Dim n As New System.Reflection.AssemblyName
                ' The journal entry form is loaded at run time from an executable in the
                ' application's startup folder.
                n.CodeBase = Application.StartupPath & "\ObreRix.exe"
                ' GetType is called with throwOnError set to True and ignoreCase set to True. A
                ' missing assembly or type therefore raises an error, which goes to the Catch and
                ' the error handler.
                Dim t As Type = System.Reflection.Assembly.Load(n).GetType("ObreRix.Trx_JournalEntry", True, True)
                If Not t Is Nothing Then
                    ' DirectCast throws if the created object is not a Form, so the target type
                    ' must derive from Form.
                    Dim obj As Form = DirectCast(Activator.CreateInstance(t), Form)
                    obj.StartPosition = FormStartPosition.CenterScreen
                    ' The argument array is matched to gf_LoadWizardResult by position at run
                    ' time. Adding, removing or reordering items here must follow that method's
                    ' parameter list, or the call fails when it runs.
                    CallByName(obj, "gf_LoadWizardResult", CallType.Method, _
                            New Object() {dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, chkIsGroup.Checked, False, False, True, "", Postpone, False, strCurrency})
                    ' The wizard closes only after the result has been handed to the journal entry
                    ' form.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' On failure the transaction is rolled back only if it is still open. The page is then
            ' blocked and the exception is passed to the shared error handler.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


End Class
