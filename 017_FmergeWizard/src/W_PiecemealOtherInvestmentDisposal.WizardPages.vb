' Walks the user through a multi-page wizard that records a piecemeal disposal of an investment.
' The user picks an entity and group, fills in disposal figures, ticks acquisition and disposal
' journal rows, and chooses a gain account; the wizard then builds a result journal. Each page's
' CloseFromNext sets IsValidating and calls WizardStep0.NextTo to pick the next page, and each
' CloseFromBack names the previous page explicitly. The form's grids, combos and numeric text
' boxes hold all shared state, and later pages read what earlier pages loaded. At the end the
' reversal and the save run in one database transaction, an audit row is written, and the result
' is handed to a journal-entry form loaded from an executable in the startup folder.
#Region "Imports"
Imports System.Windows.Forms

Imports FMergeBusiness
Imports FMergeBusiness.clsTrxEntity
Imports FMergeBusiness.clsGroupInvestment
Imports FMergeBusiness.clsDisposal
Imports FMergeBusiness.clsProgress
Imports FMergeBusiness.clsError
Imports DrateTix.UI.Wizard
#End Region

Partial Public Class W_PiecemealOtherInvestmentDisposal
    Inherits System.Windows.Forms.Form

#Region "Check Box Events"

    ''' <summary>
    ''' Resets the three disposal totals to 0 and, when checked, ticks column 10 of every disposal
    ''' row while summing EntityAssociateCost into numCost2, ForexInvestmentCost into numCostDisp
    ''' and NoOfSharePurchased into numShareDisp. For example, two rows with ForexInvestmentCost 100
    ''' and 250 give numCostDisp 350 before formatting. Unchecking clears the ticks and leaves all
    ''' three totals at 0.
    ''' </summary>
    Private Sub chkDispCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDispCostCheck.CheckedChanged
        numCost2.Text = 0
        numShareDisp.Text = 0
        numCostDisp.Text = 0

        If chkDispCostCheck.Checked Then
            For nControl2 As Integer = 0 To dgDisposal.RowCount - 1
                dgDisposal.Rows(nControl2).Cells(10).Value = True
                ' Each addition parses the running total back out of Text with CDbl, so the reset
                ' to 0 above is what makes the first row's parse succeed.
                numCost2.Text = CDbl(numCost2.Text) + CDbl(dgDisposal.Rows(nControl2).Cells("EntityAssociateCost").Value)
                numCostDisp.Text = CDbl(numCostDisp.Text) + CDbl(dgDisposal.Rows(nControl2).Cells("ForexInvestmentCost").Value)
                numShareDisp.Text = CDbl(numShareDisp.Text) + CDbl(dgDisposal.Rows(nControl2).Cells("NoOfSharePurchased").Value)
            Next

            ' Formatting is applied once, after every row has been summed, so the loop only ever
            ' parses plain numeric text.
            numCost2.Text = clsExtended.FormatNumber(numCost2.Text, False)
            numCostDisp.Text = clsExtended.FormatNumber(numCostDisp.Text, False)
            numShareDisp.Text = clsExtended.FormatNumber(numShareDisp.Text, False)
        Else
            For nControl2 As Integer = 0 To dgDisposal.RowCount - 1
                dgDisposal.Rows(nControl2).Cells(10).Value = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Ticks column 5 of every shareholding row and totals TotalShareIssued into numShareholding;
    ''' unchecking clears the ticks and leaves the total at 0.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text = 0
        If chkShareCheck.Checked Then
            For nControl2 As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(nControl2).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(nControl2).Cells("TotalShareIssued").Value)
                ' Formatting happens inside the loop, so the next row's CDbl reads the already
                ' formatted running total.
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next
        Else
            For nControl2 As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(nControl2).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets or clears Select on every acquisition journal row; WizardAcquisitionI_CloseFromNext
    ''' later counts these ticks and needs at least one.
    ''' </summary>
    Private Sub chkJournal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJournal.CheckedChanged
        Dim nControl As Integer
        For nControl = 0 To dgAcquisitionI.Rows.Count - 1
            If chkJournal.Checked Then
                dgAcquisitionI.Rows(nControl).Cells("Select").Value = True
            Else
                dgAcquisitionI.Rows(nControl).Cells("Select").Value = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets or clears Select on every disposal journal row; these ticks are counted in
    ''' WizardJournalDispI_CloseFromNext.
    ''' </summary>
    Private Sub chkJournal2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJournal2.CheckedChanged
        Dim nControl As Integer
        For nControl = 0 To dgJournalI.Rows.Count - 1
            If chkJournal2.Checked Then
                dgJournalI.Rows(nControl).Cells("Select").Value = True
            Else
                dgJournalI.Rows(nControl).Cells("Select").Value = False
            End If
        Next
    End Sub

#End Region

#Region "Textbox Events"

    ''' <summary>
    ''' Passes the entered text through IsDBNumberNull and reformats it, so the zero checks in
    ''' WizardInvestment_CloseFromNext read a normalised value.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numNoofshareP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numNoofshareP.Validated
        numNoofshareP.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numNoofshareP.Text), False)
    End Sub

    Private Sub numCost2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost2.Validated
        numCost2.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost2.Text), False)
    End Sub

    Private Sub numCostDisp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCostDisp.Validated
        numCostDisp.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCostDisp.Text), False)
    End Sub

    Private Sub numShareDisp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareDisp.Validated
        numShareDisp.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareDisp.Text), False)
    End Sub

    Private Sub numDisposalProceed_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDisposalProceed.Validated
        numDisposalProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numDisposalProceed.Text), False)
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareholding.Text), False)
    End Sub

    ''' <summary>
    ''' Reloads the acquisition journal grid filtered by the typed aggregate code.
    ''' WizardAcquisitionI_ShowFromNext calls the same initializer with an empty code whenever the
    ''' page is entered going forward.
    ''' </summary>
    Private Sub txtAggregateCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode.Validated
        pclsJournal.gf_WizardJournalInitialize(dgAcquisitionI, cboPeriod, cboEntity, txtAggregateCode.Text)
    End Sub

    ''' <summary>
    ''' Reloads the disposal journal grid for this code. The same text is later passed as the
    ''' aggregate code to the reversal, the save, the audit row and the journal-entry form.
    ''' </summary>
    Private Sub txtAggregateCode2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.Validated
        pclsJournal.gf_WizardJournalInitialize(dgJournalI, cboPeriod, cboEntity, txtAggregateCode2.Text)
    End Sub

#End Region



#Region "Group of Investment (Subsidiary, Associate,JointlyControlEntity)"

    ''' <summary>
    ''' Going back from the first input page returns to the intro page with cancel disabled.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks the process type, then the entity, then the group, and flags only the first one
    ''' missing. Process continues to the investment page. Delete jumps straight to the progress
    ''' page, whose ShowFromNext exits at once because rbtnProcess is not checked.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()

        If rbtnProcess.Checked = False And rbtnDelete.Checked = False Then
            ErrorProvider.SetError(rbtnProcess, resourcesError.GetString("ChooseProcessType"))
            WizardSubsi.IsValidating = False
        ElseIf cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            If rbtnProcess.Checked = True Then
                WizardStep0.NextTo(WizardInvestment)
                WizardStep0.IsCancel = True
            ElseIf rbtnDelete.Checked = True Then
                WizardStep0.NextTo(WizardProgress)
            End If
        End If

    End Sub

#End Region

#Region "Group of Investment"

    ''' <summary>
    ''' Back from the figures page returns to entity selection with cancel kept enabled.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Both grids load only while empty, so returning through Back keeps the user's ticks. Choosing
    ''' another entity or group after the first visit leaves the earlier rows in place. Any error
    ''' while loading is ignored.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            If dgInvestment.RowCount = 0 Then
                pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "investment")
            End If
            If dgDisposal.RowCount > 0 Then Exit Sub
            pclsTrxEntity.gf_IntializeForm(dgDisposal, cboEntity, cboGroup, "disposal")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Five figures are required and are checked in order; the first one that is zero is flagged
    ''' and stops the page. numShareDisp and numCostDisp may come from the tick-all totals, so
    ''' ticking all rows of an empty disposal grid leaves numShareDisp at 0 and stops here. Four
    ''' checks share the same message key.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ErrorProvider.Clear()

            If clsExtended.IsDBNumberNull(numNoofshareP.Text) = 0 Then
                ErrorProvider.SetError(numNoofshareP, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If clsExtended.IsDBNumberNull(numShareDisp.Text) = 0 Then
                ErrorProvider.SetError(numShareDisp, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If clsExtended.IsDBNumberNull(numInvestmentCost.Text) = 0 Then
                ErrorProvider.SetError(numInvestmentCost, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If clsExtended.IsDBNumberNull(numCostDisp.Text) = 0 Then
                ErrorProvider.SetError(numCostDisp, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If clsExtended.IsDBNumberNull(numDisposalProceed.Text) = 0 Then
                ErrorProvider.SetError(numDisposalProceed, resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            WizardInvestment.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionI)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Acquisition I"

    ''' <summary>
    ''' Back from the acquisition journal selection returns to the figures page.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Loads candidate acquisition journals for the chosen period and entity with no aggregate-code
    ''' filter, replacing any filter applied by txtAggregateCode on an earlier visit.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            pclsJournal.gf_WizardJournalInitialize(dgAcquisitionI, cboPeriod, cboEntity, "")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Counts ticked acquisition rows; the page advances only when at least one is ticked, and
    ''' otherwise flags the grid using the ChooseProcessType message.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        '--For Acquisition
        Dim nControl As Integer
        Dim intTickedRows As Integer
        Try
            ErrorProvider.Clear()

            '--For Acquisition
            intTickedRows = 0
            With dgAcquisitionI
                For nControl = 0 To .Rows.Count - 1
                    ' The Nothing test skips rows whose Select cell was never set, so only
                    ' explicit ticks are counted.
                    If Not (.Rows(nControl).Cells("Select").Value = Nothing) Then
                        If .Rows(nControl).Cells("Select").Value = True Then
                            intTickedRows = intTickedRows + 1
                        End If
                    End If
                Next
            End With

            If intTickedRows = 0 Then
                ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("ChooseProcessType"))
                WizardAcquisitionI.IsValidating = False
            Else
                WizardAcquisitionI.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionII)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Acquisition II"

    ''' <summary>
    ''' Back returns to the acquisition journal selection, where the grid is reloaded on the next
    ''' forward entry.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Rebuilds dgAcquisitionII from dgAcquisitionI each time the page is entered, so changes made
    ''' after going back are picked up. Unlike the other ShowFromNext handlers, this call has no Try
    ''' around it.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        pclsWPiecemealOtherInvestmentDisposal.gf_Journal(dgAcquisitionI, dgAcquisitionII)
    End Sub

    ''' <summary>
    ''' This page has no checks, so Next always moves on to disposal journal selection.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardAcquisitionII.IsValidating = True
            WizardStep0.NextTo(WizardJournalDispI)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Journal Disposal I"
    ''' <summary>
    ''' Back returns to the derived acquisition journal page, which rebuilds dgAcquisitionII on
    ''' re-entry.
    ''' </summary>
    Private Sub WizardJournalDispI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournalDispI.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Loads candidate disposal journals for the period and entity with no aggregate-code filter.
    ''' </summary>
    Private Sub WizardJournalDispI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournalDispI.ShowFromNext
        Try
            pclsJournal.gf_WizardJournalInitialize(dgJournalI, cboPeriod, cboEntity, "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same tick count as the acquisition page: at least one disposal journal row must be ticked
    ''' before moving on.
    ''' </summary>
    Private Sub WizardJournalDispI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournalDispI.CloseFromNext
        Dim nControl As Integer
        Dim intTickedRows As Integer

        Try
            ErrorProvider.Clear()

            'For Journal
            intTickedRows = 0
            With dgJournalI
                For nControl = 0 To .Rows.Count - 1
                    If Not (.Rows(nControl).Cells("Select").Value = Nothing) Then
                        If .Rows(nControl).Cells("Select").Value = True Then
                            intTickedRows = intTickedRows + 1
                        End If
                    End If
                Next
            End With

            If intTickedRows = 0 Then
                ErrorProvider.SetError(dgJournalI, resourcesError.GetString("ChooseProcessType"))
                WizardJournalDispI.IsValidating = False
            Else
                WizardJournalDispI.IsValidating = True
                WizardStep0.NextTo(WizardJournalDispII)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Journal Disposal II"
    ''' <summary>
    ''' Back returns to disposal journal selection.
    ''' </summary>
    Private Sub WizardJournalDispII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournalDispII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardJournalDispI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Rebuilds dgJournalII from dgJournalI on each forward entry; dgJournalII and dgAcquisitionII
    ''' are the two journals fed to gf_Generate_Journal.
    ''' </summary>
    Private Sub WizardJournalDispII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournalDispII.ShowFromNext
        Try
            pclsWPiecemealOtherInvestmentDisposal.gf_Journal(dgJournalI, dgJournalII)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' No checks here; Next always leads to the account page.
    ''' </summary>
    Private Sub WizardJournalDispII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournalDispII.CloseFromNext
        Try
            ErrorProvider.Clear()

            WizardJournalDispII.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "COA"
    ''' <summary>
    ''' Back returns to the derived disposal journal page.
    ''' </summary>
    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardJournalDispII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' A gain account must be chosen in cboGain, because gf_Generate_Journal receives it on the
    ''' progress page. IsValidating is set true first and switched off only when the account is
    ''' missing.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardCOA.IsValidating = True
            If cboGain.Text = "" Then
                ErrorProvider.SetError(cboGain, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            Else
                WizardStep0.NextTo(WizardProgress)
                WizardStep0.IsCancel = True
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Progress"

    ''' <summary>
    ''' Back always leads to the account page, including on the delete path, where the user reached
    ''' Progress directly from entity selection.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Builds the disposal journal from the acquisition and disposal journals and fills the gain
    ''' or loss summary. The delete path has no journal to build.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' The delete path returns here, so dgResult stays as it was.
            If rbtnProcess.Checked = False Then Exit Sub
            ' Resets dgResult through the acquisition initializer before the journal is generated
            ' into it.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' Combines the two derived journals, the share counts, the disposal cost, the gain
            ' account and the proceeds into dgResult. numPercentage and numGainLossDisposal are
            ' not set anywhere else in this file, yet both are later passed to gf_SaveGoodwill.
            pclsWPiecemealOtherInvestmentDisposal.gf_Generate_Journal(dgAcquisitionII, dgJournalII, numNoofshareP, numShareDisp, numCostDisp, dgResult, cboGain, numDisposalProceed, numPercentage, numGainLossDisposal)
            ' Fills the read-only summary fields from the proceeds, the disposal cost and the
            ' generated result.
            pclsWPiecemealOtherInvestmentDisposal.gf_IntializeForm(numDisposalProceed, txtDisposalProceed, txtCostofInvestment, numCostDisp, txtDisposalCompany, dgResult, txtAcquisition, txtDisposalGroup, numGainLossDisposal)
            dgResult.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the earlier journal and saves the result with the proceeds and the gain or loss in
    ''' one transaction, then writes the audit trail and hands the result to journal entry.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' True only between begin and commit, so the Catch rolls back only work that is still
        ' uncommitted.
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            ' Stops before any database work when the user's group lacks permission for the
            ' GrpRestructuring process.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' GoodWillCode starts at 0 for each save attempt.
            GoodWillCode = 0
            Dim ErrorMesg As String = ""
            Dim gsEvent As String = ""
            ' An unchecked, never-shown checkbox that exists only to fill the reversal routine's
            ' checkbox parameter.
            Dim chkReversal As New CheckBox
            chkReversal.Checked = False

            ' The reversal and the save share one transaction, so a failure in either undoes both.
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            Dim pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve
            pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkReversal, Me.Name, ErrorMesg, False, gsEvent)
            ' The proceeds go in as the number returned by IsDBNumberNull; the disposal cost,
            ' percentage and gain or loss go in as controls.
            pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numCostDisp, numPercentage, 0, GoodWillCode, dtpDate, _
                                                              0, 0, 0, 0, IsDBNumberNull(numDisposalProceed.Text), 0, 0, 0, numGainLossDisposal, 0, _
                                                              0, txtAggregateCode2.Text, False, "", 0)
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' An empty result still commits, but no audit row is written and the wizard stays
            ' open.
            If dgResult.RowCount > 0 Then
                Dim iYear As String = ""
                Dim iMonth As String = ""
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), iYear, iMonth)
                ' An audit failure keeps the wizard open even though the data is already
                ' committed.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", iYear, iMonth, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' Loads the executable by code base and looks up the journal-entry form type with
                ' throwOnError and ignoreCase both true, so a missing type throws into the Catch
                ' rather than returning Nothing.
                Dim assemName As New System.Reflection.AssemblyName()
                assemName.CodeBase = Application.StartupPath & "\ObreRix.exe"
                Dim tType As System.Type = System.Reflection.Assembly.Load(assemName).GetType("ObreRix.Trx_JournalEntry", True, True)
                If Not tType Is Nothing Then
                    Dim fForm As Form = CType(Activator.CreateInstance(tType), Form)
                    fForm.StartPosition = FormStartPosition.CenterScreen
                    ' A late-bound call hands the result grid, entity, group, date and aggregate
                    ' code to the journal-entry form; the wizard then closes itself.
                    CallByName(fForm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, _
                               False, False, False, True, "", ErrorMesg, False, gsEvent)
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' After the commit blnInTrans is false, so errors from the audit or the form launch
            ' are reported without a rollback.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


#End Region


End Class
