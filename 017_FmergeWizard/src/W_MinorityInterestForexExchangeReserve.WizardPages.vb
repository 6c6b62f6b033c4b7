' Drives a wizard that builds and posts a minority interest and exchange reserve journal for the
' entity in cboEntity and the entity in cboGroup. The pages run in a fixed chain: intro, entity
' selection, investment ticks, share issue ticks, pre-acquisition record, acquisition trial
' balance, current trial balance, account choice and result. Each CloseFromNext handler checks its
' own page, sets IsValidating and points WizardStep0 at the next page, while each CloseFromBack
' points it at the previous page. ShowFromNext handlers fill the grids, and the number boxes hold
' totals summed from ticked rows. Those totals, both trial balance grids and the rates feed
' journal generation on the last page, which reverses and saves inside one database transaction
' and then hands dgResult to a journal entry form loaded at run time.
Imports System.Windows.Forms
Imports System.ComponentModel

Imports DrateTix
Imports MelbeTor
Imports ValsaNo
Imports FMergeBusiness
Imports GraphLibrary
Imports FMergeWizard.GlobalVariableClass

Partial Public Class W_MinorityInterestForexExchangeReserve
    Inherits System.Windows.Forms.Form

#Region "Form Behaviours"
    ''' <summary>
    ''' Validate Entity
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cboEntity.Validating

        ' Both pages get a Closing and an Average lookup for the chosen entity and period, so they
        ' start from the same currency data. The acquisition rates may later be replaced by values
        ' read from the acquisition grid.
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddClosingRate, numAddClosingCode, numAddClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
        ' TB
        clsExtended.gf_RetrieveCurrency(cboEntity, numTBClosingRate, numTBClosingCode, numTBClosingDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, numTBAvrRate, numTBAvrCode, numTBAvrDesc, cboPeriod, "Average")

    End Sub

    ''' <summary>
    ''' Format Lookup Column format
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMinorityInterest.DataCompleteBinding, cboExchangeReserve.DataCompleteBinding
        ' The sender is cast to the lookup control so one handler serves both account lookups. The
        ' code columns stay in the bound data for the selection but are hidden from view.
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
#Region "1.Treatment In Investment Entry Tab"
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        Select Case e.ColumnIndex
            ' Only a change in column 10, the tick column, recalculates. Edits to other columns
            ' leave the totals as they were.
            Case 10
                ' The totals restart at zero and are rebuilt from every row, so unticking a row
                ' drops its amount without any subtraction.
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For intRowCount As Integer = 0 To dgInvestment.RowCount - 1
                    If dgInvestment.Rows(intRowCount).Cells(10).Value Then
                        ' The + between the box text and a Double is a numeric addition in VB. For
                        ' example, ticked rows with EntityAssociateCost 100 and 250 give 0 + 100 +
                        ' 250 = 350 before formatting.
                        numCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text += CDbl(dgInvestment.Rows(intRowCount).Cells("NoOfSharePurchased").Value)
                    End If
                Next
                ' Formatting runs once, after the loop, so the additions above work on unformatted
                ' numbers.
                numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        End Select
    End Sub
#End Region
#Region "2.Diff Of Share"
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        Select Case e.ColumnIndex
            ' Column 5 is the tick column of the shareholding grid. Only a change there rebuilds
            ' numShareholding from zero over all ticked rows.
            Case 5
                numShareholding.Text = 0
                For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                    If dgShareholding.Rows(intRowcount).Cells(5).Value Then
                        ' For example, ticked rows with TotalShareIssued 1000 and 500 give a total
                        ' of 1500.
                        numShareholding.Text += CDbl(dgShareholding.Rows(intRowcount).Cells("TotalShareIssued").Value)
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
                    End If
                Next
        End Select
    End Sub
#End Region
#Region "Acquisition I"
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            ' Before an edit, the lookup for the selected cell's column is prepared for the
            ' current cboEntity and cboGroup. With no selected cell, the edit is cancelled.
            If (dgAcquisitionII.SelectedCells.Count > 0) Then
                pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' An error is shown in a message box. The edit is not cancelled because of it.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Trigger from Main Datagrid
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        ' After an edit, the account description and type for the edited column are looked up and
        ' the grid's calculated values are refreshed. Any earlier error text on the selected cell
        ' is cleared first, so a stale marker does not remain.
        If (dgAcquisitionII.SelectedCells.Count > 0) Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        ' Leaving a cell runs the same refresh as ending an edit. It runs on every cell leave,
        ' including when nothing was typed.
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "TrialBalance"
    Private Sub dgTrialBalance_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTrialBalance.CellBeginEdit
        Try
            ' Same preparation as on the acquisition grid: the column's lookup is set up for the
            ' current entities, and the edit is cancelled when no cell is selected.
            If (dgTrialBalance.SelectedCells.Count > 0) Then
                pclsJournal.gf_DatagridLookupColumn(dgTrialBalance, dgTrialBalance.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Trigger from Main Datagrid
    ''' </summary>
    Private Sub dgTrialBalance_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellEndEdit
        ' Clears the error text, looks up the account description and type, and recalculates the
        ' current trial balance grid through the same routine used for dgAcquisitionII.
        If (dgTrialBalance.SelectedCells.Count > 0) Then
            dgTrialBalance.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(dgTrialBalance, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgTrialBalance, e.ColumnIndex, True)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgTrialBalance)
        End If
    End Sub

    Private Sub dgTrialBalance_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTrialBalance.CellLeave
        ' Cell leave reuses the end-edit refresh, as on the acquisition grid.
        dgTrialBalance_CellEndEdit(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' The header tick sets column 10 on every row. Setting cell values in code does not raise
    ''' CellValidated, so the sums are made in this loop as well.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        ' When checked, every row is ticked and added. When cleared, the totals stay at zero
        ' because every row is then unticked.
        If chkCostCheck.Checked Then
            For intRowcount As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowcount).Cells(10).Value = True
                numCost.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text += CDbl(dgInvestment.Rows(intRowcount).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = clsExtended.FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text, False)
        Else
            For intRowcount As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(intRowcount).Cells(10).Value = False
            Next
        End If
    End Sub

    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        ' Mirrors chkCostCheck for the share issue grid: when checked, every row is ticked in
        ' column 5 and summed; when cleared, the total stays zero and every row is unticked.
        numShareholding.Text = 0
        If chkShareCheck.Checked Then
            For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intRowcount).Cells(5).Value = True
                numShareholding.Text += CDbl(dgShareholding.Rows(intRowcount).Cells("TotalShareIssued").Value)
                numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
            Next
        Else
            For intRowcount As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intRowcount).Cells(5).Value = False
            Next
        End If
    End Sub

    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        ' After the user edits a box, its text is passed through IsDBNumberNull and reformatted
        ' without the second option. The page checks compare these boxes against zero through the
        ' same IsDBNumberNull call.
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)
    End Sub
    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numShareholding.Text), False)
    End Sub
#End Region

#Region "StepWizard Validation"
#Region "Step 1"
    ''' <summary>
    ''' Go back to Intro page
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Back from the entity page returns to the intro. IsCancel is set False only here; every
        ' other navigation handler sets it True.
        Me.WizardStep0.NextTo(Me.WizardIntro)
        Me.WizardStep0.IsCancel = False
    End Sub
    ''' <summary>
    ''' Validate First Page
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Markers from an earlier attempt are cleared first. The checks run in order and stop at
        ' the first failure, so only one marker appears at a time.
        Me.ErrorProvider.Clear()

        If (cboEntity.Text = "") Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf (cboGroup.Text = "") Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf (txtAggregateCode2.Text = "") Then
            ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf (clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False) Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            ' The next page is set only when all four checks pass.
            Me.WizardStep0.NextTo(Me.WizardInvestment)
            Me.WizardStep0.IsCancel = True
        End If
    End Sub
#End Region
#Region "2. Treatment In Book"
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        ' Back from the investment page returns to the entity page.
        Me.WizardStep0.NextTo(Me.WizardSubsi)
        Me.WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' The grid loads again only when the entity or investing company has changed since it
            ' was loaded. Coming back to the page otherwise keeps the user's ticks and edits.
            If (dgInvestment.RowCount > 0) AndAlso dgInvestment.Tag = cboEntity.Text("Fin_Entity_Main_Code") & "/" & cboGroup.Text("Fin_Entity_Main_Code") Then Exit Sub
            ' The grid is filled for cboEntity and cboGroup. The Tag is written only after the
            ' fill succeeds, so a fill that throws is retried on the next visit.
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)
            dgInvestment.Tag = cboEntity.Text("Fin_Entity_Main_Code") & "/" & cboGroup.Text("Fin_Entity_Main_Code")
            ' The totals are counted again over the new rows, none of them ticked yet.
            dgInvestment_CellValidated(dgInvestment, New DataGridViewCellEventArgs(10, 0))
        Catch
        End Try
    End Sub

    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ' At least one share must have been bought. For example, a total of 0 from no ticked
            ' rows keeps the user on the page.
            If clsExtended.IsDBNumberNull(numSharePurchase.Text) <= 0 Then
                ErrorProvider.SetError(numSharePurchase, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                Me.WizardInvestment.IsValidating = False
            Else
                Me.WizardInvestment.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardShareIssue)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "3. Share Issue"
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            ' The key here is the entity alone, because the share issue list is filled from
            ' cboEntity only.
            If (dgShareholding.RowCount > 0) AndAlso dgShareholding.Tag = cboEntity.Text("Fin_Entity_Main_Code") Then Exit Sub
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
            dgShareholding.Tag = cboEntity.Text("Fin_Entity_Main_Code")
            ' Column index 5 is passed so the recalculation branch of the CellValidated handler
            ' runs over the new rows.
            dgShareholding_CellValidated(dgShareholding, New DataGridViewCellEventArgs(5, 0))
        Catch
        End Try
    End Sub
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' A total of zero or less, such as when nothing is ticked, keeps the user on the page.
            If (clsExtended.IsDBNumberNull(numShareholding.Text) <= 0) Then
                ErrorProvider.SetError(numShareholding, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                Me.WizardShareIssue.IsValidating = False
            Else
                Me.WizardShareIssue.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardAcquisitionI)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        ' Back from the share issue page returns to the investment page.
        Me.WizardStep0.NextTo(Me.WizardInvestment)
        Me.WizardStep0.IsCancel = True
    End Sub
#End Region

    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            ' Like the other pages, this grid is filled again only for another entity, so entries
            ' already on it survive Back and Next.
            If (dgAcquisitionI.RowCount > 0) AndAlso dgAcquisitionI.Tag = cboEntity.Text("Fin_Entity_Main_Code") Then Exit Sub
            ' The grid lists the entity's pre-acquisition records, using the "AddAcq" option. The
            ' next check requires exactly one of them to be ticked.
            pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddAcq")
            dgAcquisitionI.Tag = cboEntity.Text("Fin_Entity_Main_Code")
        Catch
        End Try
    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ' Back from the pre-acquisition page returns to the share issue page.
        Me.WizardStep0.NextTo(Me.WizardShareIssue)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Exactly one piecemeal acquisition trial balance must be ticked.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            ' Every tick is counted instead of stopping at the first, so both none and several
            ' ticked rows fail. For example, ticks on two rows give 2 and the page stays.
            Dim intCountSelect As Integer = 0
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then intCountSelect += 1
            Next
            If intCountSelect <> 1 Then
                ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                Me.WizardAcquisitionI.IsValidating = False
            Else
                Me.WizardAcquisitionI.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardAcquisitionII)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the trial balance of the ticked row on every forward visit. The first balance sheet
    ''' row with a rate gives the closing rate and the first equity profit and loss row the
    ''' average rate.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            ' The picker exists only to carry the acquisition date into the initializer, and it is
            ' disposed at the end of the handler.
            Dim Acq_Date As New DateTimePicker
            Dim sPreAcqType As String = ""
            Dim strAcqEntityCode As String = ""
            ' The rates and the grid are read-only on this page because they come from the ticked
            ' record.
            numAddClosingRate.Enabled = False
            numAddAvrRate.Enabled = False
            dgAcquisitionII.ReadOnly = True
            ' Only the first ticked row is read. If no row is ticked, the date keeps the picker's
            ' default and the type and entity code stay empty.
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then
                    Acq_Date.Value = CDate(dgAcquisitionI.Rows(intRow).Cells("Trx_Date").Value)
                    sPreAcqType = CStr(dgAcquisitionI.Rows(intRow).Cells("PreAcqType").Value)
                    strAcqEntityCode = CStr(dgAcquisitionI.Rows(intRow).Cells("EntityHistoryCode").Value)
                    Exit For
                End If
            Next
            ' The closing rate box is passed with the value it held before this visit's rows are
            ' read: the value from entity validation or from an earlier visit.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, sPreAcqType, clsExtended.IsDBNumberNull(numAddClosingRate.Text), "", strAcqEntityCode)
            With dgAcquisitionII
                For intRow As Integer = 0 To .Rows.Count - 1
                    ' The first BS row with a positive rate wins. For example, BS rows with rates
                    ' 0, 3.2 and 3.3 give 3.2. If no row qualifies, the box keeps its earlier
                    ' value.
                    If .Rows(intRow).Cells("Type").Value = "BS" AndAlso clsExtended.IsDBNumberNull(.Rows(intRow).Cells("Rate").Value) > 0 Then
                        numAddClosingRate.Text = .Rows(intRow).Cells("Rate").Value
                        gf_NumBoxFormatNumber(numAddClosingRate, numAddClosingRate.DecimalPoint, True)
                        Exit For
                    End If
                Next
                For intRow As Integer = 0 To .Rows.Count - 1
                    ' The same search sets the average rate, limited to PL rows whose
                    ' COA_LevelOne_Code is above 59. With no match, numAddAvrRate is left as it
                    ' was.
                    If .Rows(intRow).Cells("Type").Value = "PL" AndAlso .Rows(intRow).Cells("COA_LevelOne_Code").Value > 59 AndAlso clsExtended.IsDBNumberNull(.Rows(intRow).Cells("Rate").Value) > 0 Then
                        numAddAvrRate.Text = .Rows(intRow).Cells("Rate").Value
                        gf_NumBoxFormatNumber(numAddAvrRate, numAddAvrRate.DecimalPoint, True)
                        Exit For
                    End If
                Next
                ' These columns are hidden only after the rates have been read from them. The grid
                ' is later passed whole to journal generation.
                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False
            End With
            Acq_Date.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        ' Back from the acquisition trial balance returns to the pre-acquisition page. Its grid
        ' keeps its ticks because of the Tag check.
        Me.WizardStep0.NextTo(Me.WizardAcquisitionI)
        Me.WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            ' An empty grid keeps the user on this page.
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                Me.WizardAcquisitionII.IsValidating = False
            Else
                Me.WizardAcquisitionII.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardTrialBalance)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the trial balance of the period closed before the selected one on every visit.
    ''' </summary>
    Private Sub WizardTrialBalance_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardTrialBalance.ShowFromNext
        Try
            ' The rate boxes are disabled and then passed to the loader together with cboEntity
            ' and cboPeriod. The grid is first reset by gf_WizardTBInitialize.
            numTBClosingRate.Enabled = False
            numTBAvrRate.Enabled = False
            pclsWProcessTB.gf_WizardTBInitialize(dgTrialBalance)
            pclsWProcessTB.gf_WizardTBMinorityInterestForexExchangeReserveInitialize(dgTrialBalance, cboEntity, cboPeriod, numTBClosingRate, numTBAvrRate)
            ' The rate, debit and credit columns are hidden after loading, so the user sees the
            ' accounts without these values.
            dgTrialBalance.Columns("Rate").Visible = False
            dgTrialBalance.Columns("Debit").Visible = False
            dgTrialBalance.Columns("Credit").Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardTrialBalance_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromBack
        ' Back from the current trial balance returns to the acquisition trial balance page, which
        ' reloads on its next forward visit.
        Me.WizardStep0.NextTo(Me.WizardAcquisitionII)
        Me.WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardTrialBalance_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromNext
        Try
            ' An empty trial balance keeps the user on this page with an import error marker.
            If dgTrialBalance.RowCount = 0 Then
                ErrorProvider.SetError(dgTrialBalance, clsError.resourcesError.GetString("VerifyImportTBError"))
                Me.WizardTrialBalance.IsValidating = False
            Else
                Me.WizardTrialBalance.IsValidating = True
                Me.WizardStep0.NextTo(Me.WizardCOA)
                Me.WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        ' Back from the account page returns to the current trial balance page, which reloads when
        ' reached again by Next.
        Me.WizardStep0.NextTo(Me.WizardTrialBalance)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Both the minority interest and the exchange reserve accounts must be chosen.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        ' The minority interest account is checked first, so when both are empty only it gets the
        ' marker.
        If cboMinorityInterest.Text = "" Then
            ErrorProvider.SetError(cboMinorityInterest, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Me.WizardCOA.IsValidating = False
        ElseIf cboExchangeReserve.Text = "" Then
            ErrorProvider.SetError(cboExchangeReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Me.WizardCOA.IsValidating = False
        Else
            Me.WizardCOA.IsValidating = True
            Me.WizardStep0.NextTo(Me.WizardProgress)
            Me.WizardStep0.IsCancel = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the exchange reserve journal from the trial balances, accounts, shares and rates
    ''' each time the page is reached from Next.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' dgResult is reset through the same initializer used for dgAcquisitionII, here with
            ' no date, type or codes and a rate of 0.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' The inputs come from the earlier pages: both trial balance grids, the two chosen
            ' accounts, the share total, the shares bought, and the acquisition and current rates.
            ' intMICOACode and the three MI number boxes are passed here and again to the save.
            ' Because this runs on every forward visit, a Back then Next after changing an earlier
            ' page regenerates the journal.
            pclsWMinorityInterestForexExchangeReserve.gf_Generate_Journal(dgResult, dgTrialBalance, dgAcquisitionII, cboMinorityInterest, cboExchangeReserve, numShareholding, numSharePurchase, _
                                                                          txtTotalDebit, txtTotalCredit, numPercentage, numAddClosingRate, numAddAvrRate, numTBClosingRate, _
                                                                          intMICOACode, numMIAmt, numMIRate, numMIForexAmt)
            dgResult.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        Me.WizardStep0.NextTo(Me.WizardCOA)
        Me.WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reverses the earlier journal, saves the result in one transaction, writes the audit trail
    ''' and hands the result to journal entry.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' blnInTrans records whether a transaction is open, so the catch block rolls back only in
        ' that case.
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            WizardProgress.IsValidating = True
            ' The user's group must be allowed to process under the "ImportTBSubGrp" form key.
            ' Otherwise the handler stops before any database change.
            If clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' Rows with both totals at zero leave nothing to post.
            If dgResult.RowCount > 0 Then
                ' And evaluates both sides. Debit 0 with credit 0 stops the handler, while debit 0
                ' with credit 5 carries on. An empty result grid skips this check.
                If clsExtended.IsDBNumberNull(txtTotalDebit.Text) = 0 And clsExtended.IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End If

            ' GoodWillCode is reset before it is passed to the save.
            GoodWillCode = 0
            ' This wizard has no group option, so an unticked box stands for it.
            Dim chkIsGroup As New CheckBox
            ' The unticked box is passed both to the reversal and to the save, and its Checked
            ' value is passed to the journal entry form.
            chkIsGroup.Checked = False
            Dim Postpone As String = ""
            Dim strCurrency As String = ""

            ' The reversal of the earlier journal and the new save share this one transaction.
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' Postpone and strCurrency start empty and are the same variables later passed to the
            ' journal entry form. When the reversal fails, the handler rolls back here and stays
            ' on the page.
            If pclsWMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkIsGroup, Me.Name, Postpone, False, strCurrency) = False Then
                clsConnection.gf_RollbackTrans()
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' A failed save has already rolled the transaction back.
            If pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, Nothing, numPercentage, 0, GoodWillCode, dtpDate, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, 0, 0, 0, 0, 0, 0, CInt(cboGroup.Text("Fin_Entity_Main_Code")), txtAggregateCode2.Text, chkIsGroup.Checked, "", 0) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' The commit comes before the audit trail and the hand-over, so neither of those can
            ' undo the saved journal.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' With no result rows, nothing is audited or handed over, even though the transaction
            ' has been committed.
            If dgResult.RowCount > 0 Then
                Dim FiscalYear As String = ""
                Dim FiscalPeriod As String = ""
                ' The period code is split into the fiscal year and fiscal period that the audit
                ' trail insert needs.
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), FiscalYear, FiscalPeriod)
                ' A failed audit insert keeps the user on this page, but the committed data stays.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", FiscalYear, FiscalPeriod, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' The result goes to the journal entry screen, loaded late-bound from the main program.
                Dim n As New System.Reflection.AssemblyName
                ' The executable is looked for in the folder the running application started from.
                n.CodeBase = Application.StartupPath & "\ObreRix.exe"
                ' GetType is called with throwOnError and ignoreCase both True. A missing type
                ' raises an exception, which the catch below handles without a rollback because
                ' blnInTrans is already False.
                Dim t As Type = System.Reflection.Assembly.Load(n).GetType("ObreRix.Trx_JournalEntry", True, True)
                If Not t Is Nothing Then
                    Dim obj As Form = DirectCast(Activator.CreateInstance(t), Form)
                    obj.StartPosition = FormStartPosition.CenterScreen
                    ' The late-bound call passes its arguments by position, so this array's order
                    ' must match the parameters of gf_LoadWizardResult.
                    CallByName(obj, "gf_LoadWizardResult", CallType.Method, _
                            New Object() {dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, chkIsGroup.Checked, False, False, True, "", Postpone, False, strCurrency})
                    ' The wizard closes only after the result has been handed to the journal entry
                    ' form.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' Only a transaction that is still open is rolled back. Other errors are swallowed and
            ' leave the user on the page.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
        End Try
    End Sub

#End Region

End Class
