' Drives a multi-page wizard for minority interest. It collects a subsidiary, its total shares
' issued, the purchased shares and costs, one acquisition trial balance, a minority interest
' account and a measurement method, then builds and saves a minority interest journal. Tick
' columns and the check-all boxes keep running totals in the numeric boxes, and the minority share
' count is derived as shareholding less purchased shares. Each page's CloseFromNext validates its
' inputs, sets IsValidating and names the next page through WizardStep0.NextTo, while
' CloseFromBack names the previous one. Grids reload on ShowFromNext only when their Tag no longer
' matches the chosen entity (and group), and the last page saves everything in one database
' transaction before the audit trail.
Imports System.ComponentModel
Imports FMergeBusiness.clsJournalEntry
Imports DrateTix
Imports FMergeBusiness

Partial Public Class W_ComputationMinorityInterest
    Inherits System.Windows.Forms.Form

#Region "Form Intialize"

    ''' <summary>
    ''' Recomputes the investment totals when the tick column (index 10) is validated; other columns
    ''' are ignored. The four boxes are zeroed and then summed over ticked rows only, so unticking a
    ''' row removes its amounts. Example: shareholding 1,000 and ticked rows purchasing 300 and 200
    ''' give numSharePurchase 500 and numShareMI 500. With no row ticked every total, numShareMI
    ''' included, ends at 0.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Dim intCtr As Integer
        Dim lcol As Integer = e.ColumnIndex


        If lcol = 10 Then
            numCost.Text = 0
            numInvestmentCost.Text = 0
            numSharePurchase.Text = 0
            numShareMI.Text = 0

            For intCtr = 0 To dgInvestment.RowCount - 1
                ' The cell value is used directly as the Boolean condition; the running totals
                ' live in the boxes' text and are re-parsed with CDbl on every row.
                If dgInvestment.Rows(intCtr).Cells(10).Value Then
                    numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("EntityAssociateCost").Value)
                    numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("ForexInvestmentCost").Value)
                    numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("NoOfSharePurchased").Value)
                    ' Recalculated after each ticked row, so only the value after the last ticked
                    ' row counts: total shares less all shares purchased.
                    numShareMI.Text = numShareholding.Text - numSharePurchase.Text
                End If
            Next
            ' Formatting happens once after the loop, so the sums above work on plain unformatted
            ' numbers.
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
            numShareMI.Text = clsExtended.FormatNumber(numShareMI.Text, False)
        End If

    End Sub

    ''' <summary>
    ''' EntityAssociateCost is hidden after each bind but is still read by the cost totals here and
    ''' in chkCostCheck_CheckedChanged.
    ''' </summary>
    Private Sub dgInvestment_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgInvestment.DataBindingComplete
        dgInvestment.Columns("EntityAssociateCost").Visible = False
    End Sub

    ''' <summary>
    ''' Same pattern for the share grid: on the tick column (index 5), numShareholding is rebuilt
    ''' from the TotalShareIssued of ticked rows and copied to numSharesIssue.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Dim intCtr As Integer
        Dim lcol As Integer = e.ColumnIndex
        If lcol = 5 Then
            numShareholding.Text = 0

            For intCtr = 0 To dgShareholding.RowCount - 1
                If dgShareholding.Rows(intCtr).Cells(5).Value Then
                    numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intCtr).Cells("TotalShareIssued").Value)
                    ' Formatted after every addition, so the next row's CDbl re-parses the
                    ' formatted text.
                    numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                End If
            Next
            ' Runs even when nothing is ticked, so numSharesIssue then also shows 0.
            numSharesIssue.Text = numShareholding.Text
        End If
    End Sub

    ''' <summary>
    ''' Before any edit, the lookup for the selected cell's column is prepared against the chosen
    ''' entity and cboGroup. With no selected cell the edit is cancelled, and errors are reported in
    ''' a message box.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After an edit, the selected cell's error is cleared and the amount columns are reformatted.
    ''' The account description and type are looked up for the edited column, the row takes the
    ''' current acquisition rate, and gf_CalculateDataGrid recalculates the whole grid.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""

            ' Skips the header row, whose index is -1.
            If e.RowIndex > -1 Then
                ' Columns 2 and 3 hold amounts: the value is read as a number and rewritten with
                ' N0 (group separators, no decimals), so in en-US 1234.6 becomes 1,235.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    Dim lPT_Amt As Double
                    lPT_Amt = clsExtended.IsDBNumberNull(dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = lPT_Amt.ToString("N0")
                End If
            End If

            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)

            ' The edited row gets the current acquisition rate in column 4 before
            ' the grid is recalculated.
            dgAcquisitionII.Item(4, e.RowIndex).Value = clsExtended.IsDBNumberNull(numAcqRate.Text)

            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same end-of-edit work, so a cell that is only visited is also
    ''' reformatted and the grid recalculated.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Ticking a row (column 5) after the acquisition grid already has rows reloads that grid from
    ''' the newly ticked trial balance. While the grid is still empty, nothing happens here.
    ''' Exceptions are swallowed silently.
    ''' </summary>
    Private Sub dgAcquisitionI_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionI.CellValidated
        Try
            Select Case e.ColumnIndex
                Case 5
                    If dgAcquisitionI.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Then
                        If dgAcquisitionII.Rows.Count > 0 Then
                            ' The initialisers are handed a picker, so a temporary one carries the
                            ' row's Trx_Date and is disposed after both calls.
                            Dim dtpicker As New DateTimePicker
                            Dim lacquisitionType As String = ""
                            Dim lEntity As String
                            With dtpicker
                                .Value = dgAcquisitionI.Rows(e.RowIndex).Cells("Trx_Date").Value
                            End With
                            lacquisitionType = dgAcquisitionI.Rows(e.RowIndex).Cells("PreAcqType").Value
                            lEntity = dgAcquisitionI.Rows(e.RowIndex).Cells("EntityHistoryCode").Value
                            ' Runs with numAcqRate before numAcqRate.Text is read for the grid
                            ' load, so any rate it sets is the one used below.
                            pclsWAcquisitionGoodwill.gf_IntializeForm(cboEntity, dtpicker, lacquisitionType, numAcqRate)
                            pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, dtpicker, lacquisitionType, numAcqRate.Text, , lEntity)
                            With dgAcquisitionII
                                ' Rate, Debit and Credit are locked; in this form they change
                                ' through numAcqRate_TextChanged and the end-of-edit
                                ' recalculation.
                                .Columns("Rate").ReadOnly = True
                                .Columns("Debit").ReadOnly = True
                                .Columns("Credit").ReadOnly = True
                            End With
                            dtpicker.Dispose()
                        End If
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ticks or unticks every investment row at once. Setting cell values in code does not raise
    ''' CellValidated, so the totals are summed here over all rows when checked. When unchecked,
    ''' every total, numShareMI included, stays at 0.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim intCtr As Integer
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        numShareMI.Text = 0

        If chkCostCheck.Checked Then
            For intCtr = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intCtr).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intCtr).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
            ' Computed once after the loop from the formatted purchase total.
            numShareMI.Text = numShareholding.Text - numSharePurchase.Text
            numShareMI.Text = clsExtended.FormatNumber(numShareMI.Text, False)

        Else
            For intCtr = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intCtr).Cells(10).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ticks or unticks every shareholding row and sums TotalShareIssued itself, because these
    ''' assignments do not raise the grid's validation event.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        Dim intCtr As Integer
        numShareholding.Text = 0

        If chkShareCheck.Checked Then
            For intCtr = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intCtr).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intCtr).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                ' Copied inside the loop, so with no rows or when unticking, numShareholding
                ' becomes 0 while numSharesIssue keeps its previous text.
                numSharesIssue.Text = numShareholding.Text
            Next

        Else
            For intCtr = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intCtr).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each numeric box is normalised when it loses focus: the text is turned into a number by
    ''' clsExtended.IsDBNumberNull and reformatted, so later reads see the same form.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareMI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareMI.Validated
        numShareMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareMI.Text), False)
    End Sub

    ''' <summary>
    ''' Also refreshes numSharesIssue, but typing here does not recompute numShareMI; that happens
    ''' only in the investment grid handler or chkCostCheck_CheckedChanged.
    ''' </summary>
    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareholding.Text), False)
        numSharesIssue.Text = numShareholding.Text

    End Sub

    ''' <summary>
    ''' Every change of the acquisition rate is pushed to all rows: Rate takes the new rate, and
    ''' Debit and Credit are the foreign amounts times the rate with no decimals. Example:
    ''' Forex_Debit 1,500 at rate 3.2 gives Debit 4,800. An empty grid is left alone.
    ''' </summary>
    Private Sub numAcqRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAcqRate.TextChanged
        Dim lCtr As Integer
        With dgAcquisitionII
            If .Rows.Count > 0 Then
                For lCtr = 0 To .Rows.Count - 1
                    With .Rows(lCtr)
                        .Cells("Rate").Value = clsExtended.IsDBNumberNull(numAcqRate.Text)
                        ' The product reads Rate back from the cell just written, so Debit and
                        ' Credit use the same parsed rate.
                        .Cells("Debit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Debit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)
                        .Cells("Credit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Credit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)
                    End With
                Next
            End If
        End With
    End Sub

#End Region
#Region "Wizard"
    ''' <summary>
    ''' Back from the subsidiary page returns to the intro; unlike the other pages, it sets IsCancel
    ''' to False.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro) : WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Clears earlier errors, then checks entity, cboGroup, aggregate code and the year lock in
    ''' that order. The first failure marks its control and keeps the user on the page.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()

        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            ' Only a fully valid page moves on to the share-issue page.
            WizardStep0.NextTo(WizardShareIssue) : WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' The shareholding grid is loaded again only for another entity, so returning to this
            ' page keeps the user's ticks.
            If dgShareholding.RowCount > 0 AndAlso dgShareholding.Tag = cboEntity.Text("Fin_Entity_Main_Code") Then
                Exit Sub
            End If
            ' Loads the shareholding rows for the entity, then tags the grid with the entity code
            ' for the check above.
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
            dgShareholding.Tag = cboEntity.Text("Fin_Entity_Main_Code")
            ' Runs the tick-column handler so numShareholding and numSharesIssue reflect whatever
            ' rows arrive ticked. Exceptions on this page load are swallowed.
            dgShareholding_CellValidated(dgShareholding, New DataGridViewCellEventArgs(5, 0))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' Total shares issued must be above zero, since numShareMI is derived from it.
            If clsExtended.IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
                Exit Sub
            Else
                WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(WizardInvestment)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Back handlers only name the previous page and do no validation.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardSubsi) : WizardStep0.IsCancel = True

    End Sub

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue) : WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' Loaded again only for another entity or investing company, so going Back and Next
            ' again keeps the user's ticks. The totals are then counted over the new rows.
            If dgInvestment.RowCount > 0 AndAlso dgInvestment.Tag = cboEntity.Text("Fin_Entity_Main_Code") & "/" & cboGroup.Text("Fin_Entity_Main_Code") Then Exit Sub
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)
            dgInvestment.Tag = cboEntity.Text("Fin_Entity_Main_Code") & "/" & cboGroup.Text("Fin_Entity_Main_Code")
            dgInvestment_CellValidated(dgInvestment, New DataGridViewCellEventArgs(10, 0))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ' Costs may be zero but not negative; shares purchased must be above zero.
            If clsExtended.IsDBNumberNull(numCost.Text) < 0 Then
                ErrorProvider.SetError(numCost, clsError.resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False
            ElseIf clsExtended.IsDBNumberNull(numInvestmentCost.Text) < 0 Then
                ErrorProvider.SetError(numInvestmentCost, clsError.resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False
            ElseIf clsExtended.IsDBNumberNull(numSharePurchase.Text) <= 0 Then
                ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
            Else
                WizardInvestment.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionI) : WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the pre-acquisition trial balances available for the entity, with the same Tag check
    ''' as the other pages, so a tick made here survives Back and Next.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If dgAcquisitionI.RowCount > 0 AndAlso dgAcquisitionI.Tag = cboEntity.Text("Fin_Entity_Main_Code") Then Exit Sub
            pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "New")
            dgAcquisitionI.Tag = cboEntity.Text("Fin_Entity_Main_Code")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        WizardStep0.NextTo(WizardInvestment) : WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Exactly one acquisition trial balance must be ticked.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            Dim intCountSelect As Integer = 0
            ' CBool on the Select cell counts ticked rows; both zero and several ticked rows fail
            ' the check below.
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then intCountSelect += 1
            Next
            If intCountSelect <> 1 Then
                ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionI.IsValidating = False
            Else
                WizardAcquisitionI.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionII) : WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the trial balance of the ticked row at its acquisition rate while the grid is empty;
    ''' a later tick change reloads it through dgAcquisitionI_CellValidated.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            If dgAcquisitionII.Rows.Count > 0 Then Exit Sub
            Dim Acq_Date As New DateTimePicker
            Dim sPreAcqType As String = ""
            Dim strAcqEntityCode As String = ""
            ' Takes the first ticked row; the previous page lets the user through only with
            ' exactly one.
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then
                    Acq_Date.Value = CDate(dgAcquisitionI.Rows(intRow).Cells("Trx_Date").Value)
                    sPreAcqType = CStr(dgAcquisitionI.Rows(intRow).Cells("PreAcqType").Value)
                    strAcqEntityCode = CStr(dgAcquisitionI.Rows(intRow).Cells("EntityHistoryCode").Value)
                    Exit For
                End If
            Next
            ' With no ticked row the type stays empty, the rate is not looked up, and the grid is
            ' still initialised with the picker's default date.
            If sPreAcqType <> "" Then
                pclsWAcquisitionGoodwill.gf_IntializeForm(cboEntity, Acq_Date, sPreAcqType, numAcqRate)
            End If
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, sPreAcqType, clsExtended.IsDBNumberNull(numAcqRate.Text), "", strAcqEntityCode)
            With dgAcquisitionII
                ' Locked the same way as on a reload from dgAcquisitionI_CellValidated.
                .Columns("Rate").ReadOnly = True
                .Columns("Debit").ReadOnly = True
                .Columns("Credit").ReadOnly = True
            End With
            Acq_Date.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionI) : WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            ErrorProvider.Clear()
            ' The acquisition rate must be a positive number, and the trial balance must have rows.
            If clsExtended.IsDBNumberNull(numAcqRate.Text) = 0 Then
                ErrorProvider.SetError(numAcqRate, clsError.resourcesError.GetString("InvalidForex"))
                WizardAcquisitionII.IsValidating = False
            ElseIf clsExtended.IsDBNumberNull(numAcqRate.Text) < 0 Then
                ErrorProvider.SetError(numAcqRate, clsError.resourcesError.GetString("PositiveAmtOnly"))
                WizardAcquisitionII.IsValidating = False
            ElseIf dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False
            Else
                WizardAcquisitionII.IsValidating = True
                WizardStep0.NextTo(WizardCOA) : WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII) : WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        ErrorProvider.Clear()
        ' The minority interest account is required before the method page.
        If cboMinorityInterest.Text = "" Then
            ErrorProvider.SetError(cboMinorityInterest, clsError.resourcesError.GetString("NoLevelFourCOA"))
            WizardCOA.IsValidating = False
        Else
            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardMethod) : WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardMethod_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromBack
        WizardStep0.NextTo(WizardCOA) : WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' A method must be chosen. Measuring at fair value needs the goodwill account and a goodwill
    ''' on acquisition already processed for this entity and period.
    ''' </summary>
    Private Sub WizardMethod_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardMethod.CloseFromNext
        Try
            ErrorProvider.Clear()
            ' Fires only when neither option is chosen.
            If rbtnShareNA.Checked = False And rbtnMeasuredFairvalue.Checked = False Then
                ErrorProvider.SetError(rbtnShareNA, clsError.resourcesError.GetString("ChooseProcessType"))
                WizardMethod.IsValidating = False
                Exit Sub
            End If
            If rbtnMeasuredFairvalue.Checked Then
                If cboGoodwill.Text = "" Then
                    ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                    WizardMethod.IsValidating = False
                    Exit Sub
                End If
                Dim sYearType As String = ""
                ' Receives the entity and period code; a False result blocks the page with the
                ' same message used for a missing trial balance.
                If pclsWComputationMinorityInterest.gf_ValidateMeasuredFairValue(cboEntity, cboPeriod.Text("Fin_Period_Code"), sYearType) = False Then
                    ErrorProvider.SetError(rbtnMeasuredFairvalue, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                    WizardMethod.IsValidating = False
                    Exit Sub
                End If
            End If
            WizardMethod.IsValidating = True
            WizardStep0.NextTo(WizardProgress) : WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the minority interest journal from the current choices each time the page is
    ''' reached from Next, then summarises it in the calculation grid.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' dgResult is set up through the acquisition-grid initialiser with no date, type, rate
            ' or entity code before the journal is generated into it.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' The journal is built from the acquisition trial balance, share counts, rate, method
            ' buttons and goodwill account. intMICOACode, numMIAmt, numMIRate, numMIForexAmt,
            ' numGoodwill, intExtraMICOACode and numExtraMIForexAmt passed here are the ones later
            ' handed to gf_SaveGoodwill.
            pclsWComputationMinorityInterest.gf_Generate_Journal(dgAcquisitionII, dgResult, cboMinorityInterest, numShareholding, numSharePurchase, numAcqRate, _
                                                                 txtTotalDebit, txtTotalCredit, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, numPercentage, _
                                                                 cboGoodwill, rbtnShareNA, rbtnMeasuredFairvalue, cboEntity, cboPeriod, numGoodwill, intExtraMICOACode, numExtraMIForexAmt)
            dgResult.Enabled = False
            ' Builds the calculation summary from the generated result; both grids are disabled,
            ' so they are shown but cannot be edited.
            pclsWComputationMinorityInterest.gf_IntializeForm(dgResult, cboGoodwill, txtInvestment, dgCalculation, txtGoodwill, cboMinorityInterest, rbtnShareNA, rbtnMeasuredFairvalue)
            dgCalculation.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardMethod) : WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reverses the earlier support schedule, then saves the result, the acquisition trial balance
    ''' and the chosen method in one transaction, writes the audit trail and closes.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' Tracks whether a transaction is open, so the Catch rolls back only before commit; an
        ' exception in the audit step after commit leaves the saved data in place.
        Dim blnInTrans As Boolean = False
        Try
            ' The user's group must be allowed for "GrpRestructuring"; otherwise nothing is
            ' written.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' Reset before the saves; the same variable is passed to all three, the last one as
            ' text.
            GoodWillCode = 0
            ' An unticked CheckBox created here is passed to the reversal.
            Dim chkBox As New CheckBox
            chkBox.Checked = False

            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' Runs inside the transaction for this group, entity, date, aggregate code and period;
            ' a failure rolls back and keeps the user on the page.
            If pclsWMIForeignExchangeReserve.gf_ReversePrevious_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkBox, Me.Name, False) = False Then
                clsConnection.gf_RollbackTrans()
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' A failed save has already rolled the transaction back.
            With pclsWPiecemealAcquisitionGoodwill
                ' Saves the generated journal as "Result" together with the minority interest
                ' account, amount, rate and foreign amount, the group code and the aggregate code.
                If .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                 GoodWillCode, dtpDate, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, _
                                 0, 0, 0, 0, 0, 0, _
                                 cboGroup.Text("Fin_Entity_Main_Code"), txtAggregateCode2.Text, False, "", 0) = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
                ' Saves the acquisition trial balance as "NewAcq" under the same GoodWillCode.
                If .gf_SaveGoodwill(dgAcquisitionII, "NewAcq", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, GoodWillCode, dtpDate) = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
                ' Under fair value the goodwill and the extra minority interest are kept with the method.
                If .gf_SaveGoodwill(CStr(GoodWillCode), 0, rbtnShareNA.Checked, rbtnMeasuredFairvalue.Checked, _
                                 CStr(IIf(rbtnMeasuredFairvalue.Checked, clsExtended.IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code")), 0)), numGoodwill, _
                                 CStr(intExtraMICOACode), numExtraMIForexAmt) = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End With
            ' Committed only after all three saves succeed.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            Dim pdatPeriodOfFrom As String = ""
            Dim pdatPeriodOfTo As String = ""
            ' Period start and end are looked up for the audit entry.
            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), pdatPeriodOfFrom, pdatPeriodOfTo)
            ' Written after commit; if it fails the form stays open, but the saved data remains.
            If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", pdatPeriodOfFrom, pdatPeriodOfTo, "", "Process Data", False, "") = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' Closes only when saving and the audit entry have both succeeded.
            Me.Close()
        Catch ex As Exception
            ' Rolls back only if the exception came before commit.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
        End Try
    End Sub

#End Region

End Class
