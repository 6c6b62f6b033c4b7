' Runs the page-by-page checks and data loading of a disposal wizard, from the entity page
' (WizardSubsi) through investment, acquisition journal, disposal journal, account and method
' pages to the WizardOCI page. Each page's CloseFromNext handler validates that page's inputs; on
' failure it marks the control on ErrorProvider and sets IsValidating to False so the page stays.
' On success it retargets WizardStep0.NextTo to the following page, and each CloseFromBack handler
' retargets it to the previous one, so these calls are what hold the page order. ShowFromNext
' handlers fill grids from pclsJournal, pclsTrxEntity and pclsWPiecemealAssociatedDisposal, and
' most of them skip reloading when the grid already has rows, so choices survive a trip back and
' forth.
Imports DrateTix
Imports System.Data
Imports System.Data.OleDb
Imports FMergeBusiness.clsGeneral
Imports FMergeBusiness
Imports FMergeBusiness.clsJournalEntry
Partial Public Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Select-all switch for the acquisition grid: every row's Select cell is overwritten with the
    ''' box's state, so ticking or unticking discards individual row choices, and an empty grid is
    ''' left as it is.
    ''' </summary>
    Private Sub chkJournal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJournal.CheckedChanged

        Dim intCounter As Integer = 0

        For intCounter = 0 To Me.dgAcquisitionI.Rows.Count - 1
            With Me.dgAcquisitionI
                If Me.chkJournal.Checked = True Then
                    .Rows(intCounter).Cells("Select").Value = True
                Else
                    .Rows(intCounter).Cells("Select").Value = False
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Same select-all behaviour as chkJournal, applied to the disposal journal grid dgJournalI.
    ''' </summary>
    Private Sub chkJournal2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkJournal2.CheckedChanged
        Dim intCounter As Integer = 0

        For intCounter = 0 To Me.dgJournalI.Rows.Count - 1
            With Me.dgJournalI
                If Me.chkJournal2.Checked = True Then
                    .Rows(intCounter).Cells("Select").Value = True
                Else
                    .Rows(intCounter).Cells("Select").Value = False
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Once the field is left, its text is read as a number through IsDBNumberNull and written back
    ''' in the FormatNumber layout; the six handlers below do the same for their own fields.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        Me.numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        Me.numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numInvestmentCost.Text), False)
    End Sub

    Private Sub numNoofshareP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numNoofshareP.Validated
        Me.numNoofshareP.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numNoofshareP.Text), False)
    End Sub

    Private Sub numCost2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost2.Validated
        Me.numCost2.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numCost2.Text), False)
    End Sub

    Private Sub numCostDisp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCostDisp.Validated
        Me.numCostDisp.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numCostDisp.Text), False)
    End Sub

    Private Sub numShareDisp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareDisp.Validated
        Me.numShareDisp.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numShareDisp.Text), False)
    End Sub

    Private Sub numDisposalProceed_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDisposalProceed.Validated
        Me.numDisposalProceed.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.numDisposalProceed.Text), False)
    End Sub

    ''' <summary>
    ''' Reloads the acquisition grid filtered by the typed code, whereas the page's first show
    ''' passes an empty filter, so leaving this box rebuilds dgAcquisitionI and its Select ticks.
    ''' </summary>
    Private Sub txtAggregateCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode.Validated
        Call Me.pclsJournal.gf_WizardJournalInitialize(Me.dgAcquisitionI, Me.cboPeriod, Me.cboEntity, Me.txtAggregateCode.Text)
    End Sub

    ''' <summary>
    ''' Both filter boxes are always passed together, so changing either one filters dgJournalI by
    ''' the pair.
    ''' </summary>
    Private Sub txtAggregateCode2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode2.Validated
        Call Me.pclsJournal.gf_WizardJrIniMultiFilter(Me.dgJournalI, Me.cboPeriod, Me.cboEntity, Me.txtAggregateCode2.Text, Me.txtAggregateCode3.Text)
    End Sub

    ''' <summary>
    ''' Unlike its partner, which reloads on Validated, this box reloads dgJournalI on every
    ''' TextChanged, so each keystroke runs the query again.
    ''' </summary>
    Private Sub txtAggregateCode3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregateCode3.TextChanged
        Call pclsJournal.gf_WizardJrIniMultiFilter(Me.dgJournalI, Me.cboPeriod, Me.cboEntity, Me.txtAggregateCode2.Text, Me.txtAggregateCode3.Text)
    End Sub

    ''' <summary>
    ''' Any change in the six amount and tax fields recomputes both totals; any exception from the
    ''' totalling is caught and discarded, leaving the totals showing their previous text.
    ''' </summary>
    Private Sub pf_ObjComputeOCIAmtTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numWriteOffTax.TextChanged, numWriteOff.TextChanged, numReserve.TextChanged, numReserveTax.TextChanged, numOtherGoodwill.TextChanged, numOtherGoodwillTax.TextChanged
        Try
            pf_OCITotal()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sums the three amounts and the three matching tax amounts separately and shows each sum in
    ''' its total field. For example, write-off 1000, reserve 200 and other goodwill 50 give an
    ''' amount total of 1250. The total fields are not in the TextChanged list above, so writing
    ''' them does not start the computation again.
    ''' </summary>
    Private Sub pf_OCITotal()
        Dim dblOCITotal As Double = 0
        Dim dblOCITaxTotal As Double = 0
        ' Each field goes through IsDBNumberNull before adding, so the sum is built from numbers
        ' rather than from the raw text.
        dblOCITotal = clsExtended.IsDBNumberNull(numWriteOff.Text) + clsExtended.IsDBNumberNull(numReserve.Text) + clsExtended.IsDBNumberNull(numOtherGoodwill.Text)
        dblOCITaxTotal = clsExtended.IsDBNumberNull(numWriteOffTax.Text) + clsExtended.IsDBNumberNull(numReserveTax.Text) + clsExtended.IsDBNumberNull(numOtherGoodwillTax.Text)
        Me.numOCIAmountTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblOCITotal), False)
        Me.numOCITaxTotal.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblOCITaxTotal), False)
    End Sub

    ''' <summary>
    ''' Switching type raises CheckedChanged on both buttons, so this can run twice; it reads
    ''' rbtnAssociates.Checked rather than the sender, so each run uses the current choice to set up
    ''' the investment, profit and loss and tax account lists.
    ''' </summary>
    Private Sub rbtnTransactionType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnAssociates.CheckedChanged, rbtnJVEquity.CheckedChanged
        Call Me.pclsWProcessAssociate.gf_IntializeForm(Me.rbtnAssociates.Checked, Me.cboInvestmentCOA, Me.cboPnlCOA, Me.cboTaxCOA)
    End Sub

    ''' <summary>
    ''' Back from the first data page leads to WizardIntro; this is the only place IsCancel is set
    ''' to False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks entity, group, journal and entry fields in that order and stops at the first blank
    ''' one, so only one mark shows at a time. The journal and entry checks use the same message
    ''' key.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        If Me.cboEntity.Text = "" Then

            ErrorProvider.SetError(Me.cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If Me.cboGroup.Text = "" Then
            ErrorProvider.SetError(Me.cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If Me.txtJournal.Text = "" Then
            ErrorProvider.SetError(Me.txtJournal, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If Me.txtOCIEntry.Text = "" Then
            ErrorProvider.SetError(Me.txtOCIEntry, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        ' Only after every field is filled is the period checked against the year lock;
        ' ErrorProvider and cboPeriod are passed in, and a False result keeps the page open.
        If clsData.gf_ValidateYearLock(Me.ErrorProvider, Me.cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardInvestment)
            WizardStep0.IsCancel = True
        End If
    End Sub
    ''' <summary>
    ''' Clears marks left from this page before going back, because ErrorProvider is shared by all
    ''' pages.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' dgInvestment is loaded only when empty. The early exit below skips only the disposal load,
    ''' so on a later visit the investment grid is not reloaded and the disposal grid keeps its rows
    ''' too.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            If Me.dgInvestment.RowCount = 0 Then
                Call pclsTrxEntity.gf_IntializeForm(Me.dgInvestment, Me.cboEntity, Me.cboGroup, "investment", False, False)
            End If
            If Me.dgDisposal.RowCount > 0 Then Exit Sub

            Call pclsTrxEntity.gf_IntializeForm(Me.dgDisposal, Me.cboEntity, Me.cboGroup, "disposal", False, False)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Share count and disposed shares must both be non-zero; proceeds of zero are refused unless
    ''' chkAllowZero is ticked. Any exception ends the handler before IsValidating is set to True.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ErrorProvider.Clear()
            ' A value that IsDBNumberNull reads as 0 is refused here, the same as a number typed
            ' as 0.
            If clsExtended.IsDBNumberNull(Me.numNoofshareP.Text) = 0 Then
                ErrorProvider.SetError(Me.numNoofshareP, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If clsExtended.IsDBNumberNull(numShareDisp.Text) = 0 Then
                ErrorProvider.SetError(Me.numShareDisp, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If

            If Not chkAllowZero.Checked Then
                If clsExtended.IsDBNumberNull(numDisposalProceed.Text) = 0 Then
                    ErrorProvider.SetError(Me.numDisposalProceed, clsError.resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                    WizardInvestment.IsValidating = False
                    Exit Sub
                End If
            End If

            WizardInvestment.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionI)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub
    ''' <summary>
    ''' The grid is loaded unfiltered only on the first visit; a non-empty grid is kept so earlier
    ''' Select ticks remain.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If dgAcquisitionI.Rows.Count > 0 Then Exit Sub
            Call pclsJournal.gf_WizardJournalInitialize(Me.dgAcquisitionI, Me.cboPeriod, Me.cboEntity, "")
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Counts ticked rows and refuses to move on when none is ticked.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            ErrorProvider.Clear()
            Dim intCountSelect As Integer = 0
            Dim intCounter As Integer

            For intCounter = 0 To Me.dgAcquisitionI.Rows.Count - 1
                With Me.dgAcquisitionI
                    ' Rows whose Select cell is empty are skipped before the value is compared
                    ' with True.
                    If Not .Rows(intCounter).Cells("Select").Value = Nothing Then
                        If .Rows(intCounter).Cells("Select").Value = True Then
                            intCountSelect = intCountSelect + 1
                        End If
                    End If
                End With
            Next

            If intCountSelect = 0 Then
                ErrorProvider.SetError(Me.dgAcquisitionI, clsError.resourcesError.GetString("ChooseProcessType"))
                WizardAcquisitionI.IsValidating = False
                Exit Sub
            End If

            WizardAcquisitionI.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionII)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' dgAcquisitionII is rebuilt from dgAcquisitionI on every forward visit, so it reflects the
    ''' latest selection; unlike the other loads, this call has no exception catch.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Call pclsWPiecemealAssociatedDisposal.gf_Journal(Me.dgAcquisitionI, Me.dgAcquisitionII)
    End Sub

    ''' <summary>
    ''' The second acquisition page has no checks of its own; it always moves on to the disposal
    ''' journal.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext

        Try
            ErrorProvider.Clear()
            WizardAcquisitionII.IsValidating = True
            WizardStep0.NextTo(WizardJournalDispI)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub WizardJournalDispI_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardJournalDispI.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub
    ''' <summary>
    ''' First visit loads dgJournalI using both filter boxes; later visits keep the grid and its
    ''' ticks.
    ''' </summary>
    Private Sub WizardJournalDispI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournalDispI.ShowFromNext
        Try
            If dgJournalI.Rows.Count > 0 Then Exit Sub
            Call pclsJournal.gf_WizardJrIniMultiFilter(Me.dgJournalI, Me.cboPeriod, Me.cboEntity, Me.txtAggregateCode2.Text, Me.txtAggregateCode3.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardJournalDispI_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardJournalDispI.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardJournalDispI.IsValidating = True
            WizardStep0.NextTo(WizardJournalDispII)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub WizardJournalDispII_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardJournalDispII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardJournalDispI)
        WizardStep0.IsCancel = True
    End Sub
    ''' <summary>
    ''' dgJournalII is rebuilt from dgJournalI on every forward visit, through the same gf_Journal
    ''' routine the acquisition pages use.
    ''' </summary>
    Private Sub WizardJournalDispII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournalDispII.ShowFromNext
        Try
            Call pclsWPiecemealAssociatedDisposal.gf_Journal(Me.dgJournalI, Me.dgJournalII)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' No checks are made on this page; it always moves on to the account page.
    ''' </summary>
    Private Sub WizardJournalDispII_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardJournalDispII.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardJournalDispII.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardJournalDispII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' IsValidating is set True first and turned back to False only when cboGain is blank, which
    ''' keeps the user on this page.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardCOA.IsValidating = True

            If Me.cboGain.Text = "" Then
                ErrorProvider.SetError(Me.cboGain, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If
            WizardStep0.NextTo(WizardMethod)
            WizardStep0.IsCancel = True

        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardMethod_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The three account boxes checked below are the ones filled by gf_IntializeForm when the
    ''' transaction type changes.
    ''' </summary>
    Private Sub WizardMethod_CloseFromNext(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardMethod.IsValidating = True
            ' A blank investment, profit and loss or tax account blocks the step. The message
            ' depends on the transaction type, and the mark is placed on cboGroup.
            If Me.cboInvestmentCOA.Text.Trim = "" Or Me.cboPnlCOA.Text.Trim = "" Or Me.cboTaxCOA.Text.Trim = "" Then
                Dim strCOA As String = ""
                If Me.rbtnAssociates.Checked Then
                    strCOA = clsError.resourcesError.GetString("MissingAssociatesCOA")
                Else
                    strCOA = clsError.resourcesError.GetString("MissingJVEquityCOA")
                End If
                ErrorProvider.SetError(Me.cboGroup, strCOA)
                WizardMethod.IsValidating = False
                Exit Sub
            End If
            WizardStep0.NextTo(WizardOCI)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Back from the last page returns to WizardMethod; unlike the other back handlers,
    ''' ErrorProvider is not cleared here.
    ''' </summary>
    Private Sub WizardOCI_CloseFromBack(ByVal sender As Object, ByVal e As UI.Wizard.PageEventArgs) Handles WizardOCI.CloseFromBack
        WizardStep0.NextTo(WizardMethod)
        WizardStep0.IsCancel = True
    End Sub

End Class
