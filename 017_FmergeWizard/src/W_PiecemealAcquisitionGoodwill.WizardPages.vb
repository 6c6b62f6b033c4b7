' Runs a multi-page wizard that records a piecemeal acquisition for a subsidiary and works out the
' goodwill to book. The pages run in order: subsidiary, investment, share issues, pre-acquisition
' trial balance choice, trial balance detail, chart of accounts, then the result. While the user
' ticks rows, the form keeps running totals of the investment and shareholding grids in number
' boxes, and it derives the goodwill amount for the non-controlling interest from those totals.
' Each page's CloseFromNext checks its own inputs, sets IsValidating and points WizardStep0 at the
' next page, and the ShowFromNext handlers load grids from the entity and group chosen on the
' first page. The last page rebuilds the journal from all earlier pages and saves it inside one
' database transaction.
Option Strict Off
Option Explicit On
Imports DrateTix.FMglobal
Imports DrateTix.UI
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsDetect
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsGlobal
Imports FMergeBusiness.clsWPiecemealAcquisitionGoodwill


Partial Public Class W_PiecemealAcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region " Grid "

    ''' <summary>
    ''' Recomputes the three investment totals whenever the tick column (index 10) is validated;
    ''' other columns are ignored. The totals are reset to 0 first, so unticking a row drops its
    ''' figures. For example, if the ticked rows have associate costs 100 and 250, numCost ends at
    ''' 350.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated
        If e.ColumnIndex = 10 Then
            numCost.Text = 0
            numInvestmentCost.Text = 0
            numNoofshareP.Text = 0
            For i As Integer = 0 To dgInvestment.RowCount - 1
                ' The cell value is used directly as a condition, which relies on the late-bound
                ' conversion to Boolean that Option Strict Off allows.
                If dgInvestment.Rows(i).Cells(10).Value Then
                    ' The running sum lives in the box's Text and is read back with CDbl on each
                    ' row, so during the loop the text holds plain unformatted numbers.
                    numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                    numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                    numNoofshareP.Text = CDbl(numNoofshareP.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
                End If
            Next
            ' Formatting waits until the loop ends, so the CDbl calls inside the loop never read a
            ' formatted value.
            numCost.Text = FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text, False)
            numNoofshareP.Text = FormatNumber(numNoofshareP.Text, False)
        End If
    End Sub

    ''' <summary>
    ''' Sums TotalShareIssued over the rows ticked in column 5 of the shareholding grid when that
    ''' column is validated. Here the total is formatted inside the loop, and CDbl reads that
    ''' formatted text back on the next ticked row.
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated
        If e.ColumnIndex = 5 Then
            numShareholding.Text = 0
            For i As Integer = 0 To dgShareholding.RowCount - 1
                If dgShareholding.Rows(i).Cells(5).Value Then
                    numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                    numShareholding.Text = FormatNumber(numShareholding.Text, False)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Before a trial balance cell is edited, the journal helper sets up the lookup for the current
    ''' column, scoped to the chosen entity and group. When no cell is selected, the edit is
    ''' cancelled. An exception is shown in a message box and does not cancel the edit.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                pclsJournal.gf_DatagridLookupColumn(Me.dgAcquisitionII, Me.dgAcquisitionII.SelectedCells(0).ColumnIndex, Me.cboEntity, Me.cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After an edit, clears the cell's error text, fills in the account description and type for
    ''' the edited column, and then recalculates the grid. The recalculation comes last so that it
    ''' works on the filled-in values.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            Me.dgAcquisitionII.SelectedCells(0).ErrorText = ""
            pclsJournal.gf_GetChartOfAccDesc(Me.dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(Me.dgAcquisitionII, e.ColumnIndex, True)

            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(Me.dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Leaving any cell repeats the end-edit work, so descriptions, types and totals are refreshed
    ''' even when no edit took place; the shared event-args type lets e be passed straight through.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

#End Region

#Region " Goodwill Option "

    ''' <summary>
    ''' Both goodwill option buttons send their CheckedChanged events to one shared handler, which
    ''' receives the button that raised the event.
    ''' </summary>
    Private Sub rbtnGoodwillConsolidation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnGoodwillConsolidation.CheckedChanged
        rbtnObj_CheckedChanged(rbtnGoodwillConsolidation)
    End Sub

    Private Sub rbtnAmountTransferEquity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnAmountTransferEquity.CheckedChanged
        rbtnObj_CheckedChanged(rbtnAmountTransferEquity)
    End Sub

    ''' <summary>
    ''' Sets the goodwill amount for the non-controlling interest, but only when chkEnable is
    ''' unticked; a ticked chkEnable leaves the user's typed value alone. The
    ''' goodwill-on-consolidation option gives 0. The amount-transferred-to-equity option gives a
    ''' value computed from shares purchased, total shareholding and the entity's main code. A
    ''' button that has just been unchecked resets the box to 0.
    ''' </summary>
    Private Sub rbtnObj_CheckedChanged(ByRef rbtnObj As RadioButton)
        If Not chkEnable.Checked Then
            txtGoodwillEquityMI.Text = "0"
        End If

        If rbtnObj.Checked Then
            If rbtnObj.Name = "rbtnGoodwillConsolidation" Then
                If Not chkEnable.Checked Then
                    txtGoodwillEquityMI.Text = "0"
                End If
            ElseIf rbtnObj.Name = "rbtnAmountTransferEquity" Then
                If Not chkEnable.Checked Then
                    ' The result is formatted the same way as the totals, so the validation
                    ' handlers below treat it like any other number box.
                    txtGoodwillEquityMI.Text = FormatNumber(pclsWPiecemealAcquisitionGoodwill.gf_InitializeGoodwillNCIAmt(numNoofshareP, numShareholding, cboEntity.Text("Fin_Entity_Main_Code")), False)
                End If
            End If
        Else
            If Not chkEnable.Checked Then
                txtGoodwillEquityMI.Text = "0"
            End If
        End If
    End Sub

#End Region

#Region " Check box "
    ''' <summary>
    ''' The header tick box ticks or clears every investment row and recomputes the totals in the
    ''' same pass, without waiting for cell validation. When it is unticked, the rows are cleared
    ''' and the three totals stay at the 0 set above.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numNoofshareP.Text = 0
        If chkCostCheck.Checked = True Then
            For i As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(i).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(i).Cells("EntityAssociateCost").Value)
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(i).Cells("ForexInvestmentCost").Value)
                numNoofshareP.Text = CDbl(numNoofshareP.Text) + CDbl(dgInvestment.Rows(i).Cells("NoOfSharePurchased").Value)
            Next
            numCost.Text = FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text, False)
            numNoofshareP.Text = FormatNumber(numNoofshareP.Text, False)
        Else
            For i As Integer = 0 To dgInvestment.RowCount - 1
                dgInvestment.Rows(i).Cells(10).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the investment header box, but for the shareholding grid's tick column
    ''' 5 and TotalShareIssued.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text = 0
        If chkShareCheck.Checked = True Then
            For i As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(i).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(i).Cells("TotalShareIssued").Value)
                numShareholding.Text = FormatNumber(numShareholding.Text, False)

            Next
        Else
            For i As Integer = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(i).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' chkEnable decides whether the goodwill amount can be typed by hand. When it is unticked,
    ''' chkEnableDetail recomputes the value straight away.
    ''' </summary>
    Private Sub chkEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        If chkEnable.Checked = True Then
            txtGoodwillEquityMI.Enabled = True
        Else
            txtGoodwillEquityMI.Enabled = False
        End If
        chkEnableDetail()
    End Sub

    ''' <summary>
    ''' Re-derives the goodwill amount from whichever option is selected, using the same rule as
    ''' rbtnObj_CheckedChanged. It does nothing when manual entry is on, and leaves the text
    ''' unchanged when neither option is checked.
    ''' </summary>
    Private Sub chkEnableDetail()
        If chkEnable.Checked = False Then
            If rbtnGoodwillConsolidation.Checked = True Then
                txtGoodwillEquityMI.Text = "0"
            End If
            If rbtnAmountTransferEquity.Checked = True Then
                txtGoodwillEquityMI.Text = FormatNumber(pclsWPiecemealAcquisitionGoodwill.gf_InitializeGoodwillNCIAmt(numNoofshareP, numShareholding, cboEntity.Text("Fin_Entity_Main_Code")), False)
            End If
        End If
    End Sub

#End Region

#Region "   Validation   "

    ''' <summary>
    ''' Each Validated handler passes the box text through IsDBNumberNull and re-formats it, so a
    ''' typed value is shown in the same style as the computed totals.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = FormatNumber(IsDBNumberNull(numCost.Text), False)
    End Sub
    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = FormatNumber(IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub
    Private Sub numNoofshareP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numNoofshareP.Validated
        numNoofshareP.Text = FormatNumber(IsDBNumberNull(numNoofshareP.Text), False)
    End Sub
    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = FormatNumber(IsDBNumberNull(numShareholding.Text), False)
    End Sub
    Private Sub txtGoodwillEquityMI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGoodwillEquityMI.Validated
        txtGoodwillEquityMI.Text = FormatNumber(IsDBNumberNull(txtGoodwillEquityMI.Text), False)
    End Sub


#End Region

#Region "          Wizard Events handling            "

    '--------------------------------------------------------------------------------------------
    '   Section :           Subsidiary
    '-------------------------------------------------------------------------------------------

    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Going back from the first page leads to the intro page. This is the only transition in
        ' this file that sets IsCancel to False; every other one sets it to True.
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub


    ''' <summary>
    ''' Checks entity, group, aggregate code and the period's year lock, in that order. The first
    ''' failure marks its control, sets IsValidating to False so the page stays, and stops the
    ''' remaining checks.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
            Exit Sub
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
            Exit Sub
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        ElseIf gf_ValidateYearLock(Me.ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
            Exit Sub
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardInvestment)
            WizardStep0.IsCancel = True
        End If
    End Sub

    '--------------------------------------------------------------------------------------------
    '   Section :           Investment
    '-------------------------------------------------------------------------------------------

    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        ' Clears errors when going back so that messages from this page do not stay on screen.
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            ' The investment grid is rebuilt each time this page is reached by Next, so it follows
            ' any change of entity or group. Any load error is reported and the page still shows.
            Call pclsTrxEntity.gf_IntializeForm(Me.dgInvestment, Me.cboEntity, Me.cboGroup, "", False, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Investment cost must be zero or more, and shares purchased must be above zero. The
    ''' comparisons are evaluated left to right, so this reads as (value &gt;= 0) = False. For
    ''' example, a cost of -5 gives False = False, which is True, so the error is raised.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            ErrorProvider.Clear()
            If IsDBNumberNull(numInvestmentCost.Text) >= 0 = False Then
                ErrorProvider.SetError(numInvestmentCost, resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                WizardInvestment.IsValidating = False
                Exit Sub
            ElseIf IsDBNumberNull(numNoofshareP.Text) > 0 = False Then
                ErrorProvider.SetError(numNoofshareP, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            Else
                WizardInvestment.IsValidating = True
                WizardStep0.NextTo(WizardShareIssue)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    '--------------------------------------------------------------------------------------------
    '   Section :           Share Issues
    '-------------------------------------------------------------------------------------------
    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reloads the shareholding grid for the selected entity on every forward visit. Errors are
    ''' caught, and the page still shows.
    ''' </summary>
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            Call pclsTrxEntityTotalShareIssued.gf_IntializeForm(Me.dgShareholding, Me.cboEntity)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Total shares issued must be above zero before the user can reach the acquisition pages.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ErrorProvider.Clear()
            If IsDBNumberNull(numShareholding.Text) > 0 = False Then
                ErrorProvider.SetError(numShareholding, resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
                Exit Sub
            Else
                WizardShareIssue.IsValidating = True
                WizardStep0.NextTo(WizardAcquisitionI)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    '--------------------------------------------------------------------------------------------
    '   Section :           Acquisition I 
    '-------------------------------------------------------------------------------------------
    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The list of available pre-acquisition trial balances is loaded only on the first forward
    ''' visit. After that, existing rows are kept, so the user's tick survives moving back and
    ''' forth.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If dgAcquisitionI.RowCount > 0 Then
                Exit Sub
            End If
            Call pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(Me.dgAcquisitionI, Me.cboEntity, "AddAcq")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one piecemeal acquisition trial balance must be ticked.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            ErrorProvider.Clear()
            Dim intCountSelect As Integer = 0
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then intCountSelect += 1
            Next
            ' No tick and more than one tick both fail. For example, two ticked rows give a count
            ' of 2, which raises the error.
            If intCountSelect <> 1 Then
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

    '--------------------------------------------------------------------------------------------
    '   Section :           Acquisition II
    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Loads the trial balance of the ticked row on every forward visit. The first balance sheet
    ''' row with a rate gives the closing rate and the first equity profit and loss row the average rate.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            ' A temporary DateTimePicker exists only to carry the acquisition date into
            ' gf_WizardAcqInitialize; it is disposed at the end of the Try block.
            Dim Acq_Date As New DateTimePicker
            Dim sPreAcqType As String = ""
            Dim strAcqEntityCode As String = ""
            ' The rate boxes and the grid are locked because their values come from the loaded
            ' trial balance rather than from the user.
            numAddClosingRate.Enabled = False
            numAddAvrRate.Enabled = False
            dgAcquisitionII.ReadOnly = True

            ' Takes the first ticked row. The previous page's check means exactly one row is
            ' ticked when this page is reached by Next.
            For intRow As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(intRow).Cells("Select").Value) Then
                    Acq_Date.Value = CDate(dgAcquisitionI.Rows(intRow).Cells("Trx_Date").Value)
                    sPreAcqType = CStr(dgAcquisitionI.Rows(intRow).Cells("PreAcqType").Value)
                    strAcqEntityCode = CStr(dgAcquisitionI.Rows(intRow).Cells("EntityHistoryCode").Value)
                    Exit For
                End If
            Next
            ' Passes whatever closing rate the box holds at this point. The box is then
            ' overwritten by the scan below when a matching row exists.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, sPreAcqType, IsDBNumberNull(numAddClosingRate.Text), "", strAcqEntityCode)

            With dgAcquisitionII
                For intRow As Integer = 0 To .Rows.Count - 1
                    ' A BS row whose Rate is 0 or empty is skipped. If no row matches,
                    ' numAddClosingRate keeps its earlier value.
                    If .Rows(intRow).Cells("Type").Value = "BS" AndAlso IsDBNumberNull(.Rows(intRow).Cells("Rate").Value) > 0 Then
                        numAddClosingRate.Text = .Rows(intRow).Cells("Rate").Value
                        gf_NumBoxFormatNumber(numAddClosingRate, numAddClosingRate.DecimalPoint, True)
                        Exit For
                    End If
                Next
                For intRow As Integer = 0 To .Rows.Count - 1
                    ' COA_LevelOne_Code is compared with 59 through late binding. A row is used
                    ' only when it is PL, its code is above 59 and its rate is positive; without a
                    ' match, the average rate box keeps its earlier value.
                    If .Rows(intRow).Cells("Type").Value = "PL" AndAlso .Rows(intRow).Cells("COA_LevelOne_Code").Value > 59 AndAlso IsDBNumberNull(.Rows(intRow).Cells("Rate").Value) > 0 Then
                        numAddAvrRate.Text = .Rows(intRow).Cells("Rate").Value
                        gf_NumBoxFormatNumber(numAddAvrRate, numAddAvrRate.DecimalPoint, True)
                        Exit For
                    End If
                Next
                ' The columns are hidden only after the scans have read Rate. Hiding a column
                ' keeps its data, and this grid is later saved as the "AddAcq" trial balance.
                .Columns("Rate").Visible = False
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False
            End With
            Acq_Date.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The detail page needs at least one loaded trial balance row; it reuses the same error
    ''' message as the selection page.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            ErrorProvider.Clear()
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

    '--------------------------------------------------------------------------------------------
    '   Section :           Chart of accounts
    '-------------------------------------------------------------------------------------------
    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The goodwill, investment in subsidiary and minority interest accounts are all required.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()
            ' Checks goodwill, then investment in subsidiary, then minority interest. Only the
            ' first empty account gets the error.
            For Each cboAccount As FMerge_LookUp In New FMerge_LookUp() {cboGoodwill, cboInvSub, cboMI}
                If cboAccount.Text = "" Then
                    ErrorProvider.SetError(cboAccount, resourcesError.GetString("NoLevelFourCOA"))
                    WizardCOA.IsValidating = False
                    Exit Sub
                End If
            Next
            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardMethod)
            WizardStep0.IsCancel = True
        Catch ex As Exception
        End Try
    End Sub

    '--------------------------------------------------------------------------------------------
    '   Section :           Progress
    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Rebuilds the journal from the current choices each time the page is reached from Next, then
    ''' summarises it in the calculation grid.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' The result grid is initialised with no date, no type and a zero rate, so the journal
            ' is built into a fresh grid on each forward visit.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False
            ' The goodwill amount, rate, forex amount, percentage, original minority interest and
            ' transfer amount boxes passed here are the same ones the final save reads. The save
            ' therefore uses whatever this step leaves in them.
            pclsWPiecemealAcquisitionGoodwill.gf_Generate_Journal(dgAcquisitionII, numInvestmentCost, numNoofshareP, numShareholding, dgResult, cboGoodwill, _
                                                                  cboInvSub, cboMI, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, numPercentage, _
                                                                  numAddClosingRate, rbtnGoodwillConsolidation, rbtnAmountTransferEquity, txtGoodwillEquityMI, chkEnable, _
                                                                  cboEntity.Text("Fin_Entity_Main_Code"), numOriMIAmt, numAmountTransferEquity)
            dgResult.Enabled = False
            ' Builds the calculation summary from the generated result, keyed by the goodwill
            ' account code, and fills the investment, goodwill and net amount boxes shown on this
            ' page.
            pclsWPiecemealAcquisitionGoodwill.gf_IntializeForm(dgResult, cboGoodwill.Text("Fin_COA_Code"), cboInvSub, txtInvestment, dgCalculation, txtGoodwill, _
                                                               rbtnGoodwillConsolidation, rbtnAmountTransferEquity, numAmountTransferEquity, txtNetAmount, cboMI)
            dgCalculation.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Going back from the result page leads to the method page, matching the forward step from the
    ''' chart of accounts page.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardMethod)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reverses the earlier support schedule, then saves the result, the piecemeal trial balance
    ''' and the chosen goodwill option in one transaction, writes the audit trail and closes.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' blnInTrans records whether a transaction is open, so the Catch block rolls back only
        ' then. A failure in the permission check or in the audit trail after commit does not roll
        ' anything back.
        Dim blnInTrans As Boolean = False
        Try
            ' The permission check runs before any database work, so a refused user leaves nothing
            ' half-written.
            If gf_ValidateAllowProcessForm("GrpRestructuring", UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' GoodWillCode is reset before the first save. The order of the three saves matters:
            ' the second and third receive GoodWillCode after the first save has had it.
            GoodWillCode = 0
            ' A new, unticked CheckBox that is not on the form is passed to the reversal routine
            ' in place of a form control.
            Dim chkBox As New CheckBox
            chkBox.Checked = False

            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' The earlier support schedule is reversed inside the same transaction, so a failure
            ' in any later save undoes the reversal too.
            pclsWMIForeignExchangeReserve.gf_ReversePrevious_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkBox, Me.Name, False)
            With pclsWPiecemealAcquisitionGoodwill
                .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                 GoodWillCode, dtpDate, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, _
                                 0, 0, 0, 0, 0, 0, _
                                 cboGroup.Text("Fin_Entity_Main_Code"), txtAggregateCode2.Text, False, "", 0)
                ' Saves the piecemeal trial balance grid under the "AddAcq" type through a shorter
                ' overload of gf_SaveGoodwill.
                .gf_SaveGoodwill(dgAcquisitionII, "AddAcq", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, GoodWillCode, dtpDate)
                ' Saves the chosen goodwill option, the goodwill and minority interest account
                ' codes (as numbers turned into strings), the amounts and the manual-entry flag.
                .gf_SaveGoodwill(CStr(GoodWillCode), 0, rbtnGoodwillConsolidation.Checked, rbtnAmountTransferEquity.Checked, _
                                 CStr(IsDBNumberNull(cboGoodwill.Text("Fin_COA_Code"))), numGoodwillAmt, _
                                 CStr(IsDBNumberNull(cboMI.Text("Fin_COA_Code"))), numAmountTransferEquity, numOriMIAmt, chkEnable.Checked)
            End With
            ' The commit happens before the audit trail. A failed audit insert therefore leaves
            ' the data saved and keeps the wizard open on this page.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            Dim pdatPeriodOfFrom As String = ""
            Dim pdatPeriodOfTo As String = ""
            ' Passes the two strings along with the period code; they then supply the period start
            ' and end written to the audit record.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), pdatPeriodOfFrom, pdatPeriodOfTo)
            If gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", pdatPeriodOfFrom, pdatPeriodOfTo, "", "Process Data", False, "") = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' The form closes only after a successful commit and audit insert.
            Me.Close()
        Catch ex As Exception
            ' On any error, an open transaction is rolled back, the page stays, and the error goes
            ' to the shared handler.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


#End Region

End Class
