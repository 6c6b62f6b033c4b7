' Event handlers for the investment, share-issue and acquisition trial balance pages of the
' acquisition goodwill wizard. The handlers also keep the totals and the acquisition-rate columns
' on those pages in step with the grids. Each page's CloseFromNext checks its inputs and then
' points WizardStep0 at the next page, in the order Subsi, Investment, ShareIssue, AcquisitionI;
' CloseFromBack points it at the previous page. Piecemeal mode is chosen wherever the form caption
' contains "piecemeal" in any case, and it changes labels, retrieval mode and rate handling. The
' shared state is the form's controls: cboEntity and cboGroup feed every data load, and numAcqRate
' drives the Rate, Debit and Credit cells of dgAcquisitionII.
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsWAcquisitionGoodwill
Imports FMergeBusiness.clsWProcessOBTB
Imports FMergeBusiness.clsWProcessPreAcq
Imports FMergeBusiness.clsWPiecemealAcquisitionGoodwill
Imports FMergeBusiness.clsTrxEntity
Imports FMergeBusiness.clsTrxEntityTotalShareIssued
Imports FMergeBusiness.clsData_Struture
Imports System.Drawing
Imports System.Data.SqlClient
Imports DrateTix.FMerge_ControlEntry
Partial Public Class W_AcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region "Wizard Page 2 & 3: Select Pre Acquisition Trial Balance"

    ''' <summary>
    ''' Before an edit starts, the lookup for the selected cell's column is set up from the chosen
    ''' entity and group. With no selected cell the edit is cancelled, so there is never a lookup
    ''' without a column.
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
    ''' Runs after an edit and also on every CellLeave. Amount cells are reformatted, the account
    ''' description and type are looked up for the column, and then the whole grid is recalculated
    ''' from the updated cells.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit

        Dim curCurrencyValue As Double
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            If e.RowIndex > -1 Then
                ' Columns 2 and 3 are the amount columns. "N0" gives digit grouping and no
                ' decimals, so 1500000.4 is shown as "1,500,000".
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    curCurrencyValue = IsDBNumberNull(dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                    dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = curCurrencyValue.ToString("N0")
                End If
            End If
            pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)
            ' Outside piecemeal mode, column 4 of the edited row is overwritten with the rate from
            ' numAcqRate, so any rate typed there is replaced. Piecemeal rows keep their own rate.
            If Me.Text.ToLower().Contains("piecemeal") = False Then
                dgAcquisitionII(4, e.RowIndex).Value = IsDBNumberNull(numAcqRate.Text)
            End If
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell without editing it still reformats the cell and recalculates the grid,
    ''' because the end-edit logic is reused here.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Only column 5 is handled, and only when it is ticked. The selected row's date, type and
    ''' history code then reload dgAcquisitionII, provided that grid already has rows and the form
    ''' is not in piecemeal mode.
    ''' </summary>
    Private Sub dgAcquisitionI_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionI.CellValidated
        Try
            Select Case e.ColumnIndex
                Case 5
                    If CBool(dgAcquisitionI.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                        If dgAcquisitionII.Rows.Count > 0 Then
                            If Me.Text.ToLower().Contains("piecemeal") = False Then
                                ' A temporary, never-shown picker carries the row's Trx_Date into
                                ' the calls that expect a DateTimePicker. The Using block disposes
                                ' of it afterwards.
                                Using dtpAcqDate As New DateTimePicker
                                    Dim strPreAcqType As String = ""
                                    Dim strEntityHistoryCode As String = ""
                                    dtpAcqDate.Value = CDate(dgAcquisitionI.Rows(e.RowIndex).Cells("Trx_Date").Value)
                                    strPreAcqType = CStr(dgAcquisitionI.Rows(e.RowIndex).Cells("PreAcqType").Value)
                                    strEntityHistoryCode = CStr(dgAcquisitionI.Rows(e.RowIndex).Cells("EntityHistoryCode").Value)
                                    ' numAcqRate is handed to this call before its Text is read
                                    ' for the next one, so any value this call leaves in it is
                                    ' what the grid initialisation receives. A change to that text
                                    ' also fires numAcqRate_TextChanged, which rewrites the Rate,
                                    ' Debit and Credit cells.
                                    pclsWAcquisitionGoodwill.gf_IntializeForm(cboEntity, dtpAcqDate, strPreAcqType, numAcqRate)
                                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, dtpAcqDate, strPreAcqType, numAcqRate.Text, "", strEntityHistoryCode)

                                    ' After loading, Rate, Debit and Credit are locked so that
                                    ' these columns stay derived from numAcqRate.
                                    With dgAcquisitionII
                                        .Columns("Rate").ReadOnly = True
                                        .Columns("Debit").ReadOnly = True
                                        .Columns("Credit").ReadOnly = True
                                    End With
                                End Using
                            End If
                        End If
                    End If

            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region


#Region "WizardSubsiPage4:Select Investment"

    ''' <summary>
    ''' Totals restart at zero each time, so unticking leaves all totals at 0 and clears the tick in
    ''' column 10 of every row. Ticking marks every row and sums cost, forex investment cost and
    ''' shares purchased.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        Dim intCount As Integer
        numCost.Text = 0
        numInvestmentCost.Text = 0
        numSharePurchase.Text = 0
        ' The texts are converted by late binding before the subtraction. Net consideration is
        ' investment cost minus controlling stake premium.
        numNetConsideration.Text = numInvestmentCost.Text - numControllingStakePremium.Text
        If chkCostCheck.Checked = True Then
            For intCount = 0 To dgInvestment.Rows.Count - 1
                dgInvestment.Rows(intCount).Cells(10).Value = True
                numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(intCount).Cells("EntityAssociateCost").Value)
                ' Example: rows with ForexInvestmentCost 1,000 and 2,500 and a premium of 500 give
                ' an investment cost of 3,500 and a net consideration of 3,000.
                numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(intCount).Cells("ForexInvestmentCost").Value)
                numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(intCount).Cells("NoOfSharePurchased").Value)
                numNetConsideration.Text = numInvestmentCost.Text - numControllingStakePremium.Text
            Next
            ' FormatNumber with False as the digits argument means zero decimals with grouping, so
            ' 1234.6 becomes "1,235".
            numCost.Text = FormatNumber(numCost.Text, False)
            numInvestmentCost.Text = FormatNumber(numInvestmentCost.Text, False)
            numSharePurchase.Text = FormatNumber(numSharePurchase.Text, False)
            numNetConsideration.Text = FormatNumber(numNetConsideration.Text, False)
        Else
            For intCount = 0 To dgInvestment.Rows.Count - 1
                dgInvestment.Rows(intCount).Cells(10).Value = False
            Next
        End If
    End Sub
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        Dim intCount As Integer
        ' Unticking leaves the total at 0 and clears column 5 in every row. Ticking sums
        ' TotalShareIssued over all rows.
        numShareholding.Text = 0
        If chkShareCheck.Checked = True Then
            For intCount = 0 To dgShareholding.RowCount - 1
                dgShareholding.Rows(intCount).Cells(5).Value = True
                numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(intCount).Cells("TotalShareIssued").Value)
                ' Formatting inside the loop means each pass adds to grouped text such as "1,235".
                ' CDbl parses that text using the current culture's group separator.
                numShareholding.Text = FormatNumber(numShareholding.Text, False)
            Next
        Else
            For intCount = 0 To dgShareholding.Rows.Count - 1
                dgShareholding.Rows(intCount).Cells(5).Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each Validated handler below rewrites its box as a grouped number with no decimals.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = FormatNumber(IsDBNumberNull(numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = FormatNumber(IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = FormatNumber(IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        numShareholding.Text = FormatNumber(IsDBNumberNull(numShareholding.Text), False)
    End Sub

    Private Sub numControllingStakePremium_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numControllingStakePremium.Validated
        ' Net consideration is recomputed from the current texts before either box is reformatted,
        ' so a new premium changes the net figure at once.
        numNetConsideration.Text = numInvestmentCost.Text - numControllingStakePremium.Text
        numControllingStakePremium.Text = FormatNumber(IsDBNumberNull(numControllingStakePremium.Text), False)
        numNetConsideration.Text = FormatNumber(IsDBNumberNull(numNetConsideration.Text), False)
    End Sub

    Private Sub numNetConsideration_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numNetConsideration.Validated
        numNetConsideration.Text = FormatNumber(IsDBNumberNull(numNetConsideration.Text), False)
    End Sub

    ''' <summary>
    ''' Every rate change rewrites each row of dgAcquisitionII. The Rate cell is written first, so
    ''' the products below use the new rate. Example: a Forex_Debit of 1000 at rate 3.5 gives a
    ''' Debit of "3,500".
    ''' </summary>
    Private Sub numAcqRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numAcqRate.TextChanged
        Dim i As Integer
        With dgAcquisitionII
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        .Cells("Rate").Value = IsDBNumberNull(numAcqRate.Text)
                        .Cells("Debit").Value = Strings.FormatNumber(IsDBNumberNull(.Cells("Forex_Debit").Value) * IsDBNumberNull(.Cells("Rate").Value), 0)
                        .Cells("Credit").Value = Strings.FormatNumber(IsDBNumberNull(.Cells("Forex_Credit").Value) * IsDBNumberNull(.Cells("Rate").Value), 0)
                    End With
                Next

            End If
        End With
    End Sub

    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub
    ''' <summary>
    ''' The chained checks stop at the first empty field, so only one error is shown at a time;
    ''' Clear first removes errors left from earlier attempts. Moving on to the investment page also
    ''' requires gf_ValidateYearLock to accept the selected period.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        Else
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                WizardSubsi.IsValidating = False
            Else
                WizardSubsi.IsValidating = True
                WizardStep0.NextTo(WizardInvestment)
                WizardStep0.IsCancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Going back from the investment page returns to the subsidiary page, and cancel stays
    ''' enabled.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The page heading depends on mode: the piecemeal caption wins, then the form Name picks
    ''' between newly acquired shares and shares held before subsidiary status.
    ''' </summary>
    Private Sub WizardInvestment_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardInvestment.ShowFromNext
        Try
            If Me.Text.ToLower().Contains("piecemeal") Then
                lblCOISelectionMain.Text = "Select piecemeal investment for computation of goodwill"
            ElseIf Me.Name = "W_AcquisitionGoodwill" Then
                lblCOISelectionMain.Text = "Select newly acquired shares for computation of goodwill"
            Else
                lblCOISelectionMain.Text = "Select shares held prior to subsidiary status"
            End If
            ' In the pre-subsidiary variant, the premium and net consideration boxes are hidden
            ' and removed from the tab order.
            If Me.Name = "W_AcquisitionGoodwill_PreSubsiShares" Then
                Me.lblControllingStakePremium.Visible = False
                Me.numControllingStakePremium.Visible = False
                numControllingStakePremium.TabStop = False
                Me.lblNetConsideration.Visible = False
                Me.numNetConsideration.Visible = False
                numNetConsideration.TabStop = False
            End If


            ' The grid is loaded only while it is empty, so returning to this page keeps the
            ' user's ticks and totals.
            If dgInvestment.RowCount > 0 Then
                Exit Sub
            End If
            pclsTrxEntity.gf_IntializeForm(dgInvestment, cboEntity, cboGroup, "", False, False)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Both costs must be zero or more, and the share count must be more than zero. The first
    ''' failing check marks its box and keeps the wizard from advancing.
    ''' </summary>
    Private Sub WizardInvestment_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInvestment.CloseFromNext
        Try
            If IsDBNumberNull(numCost.Text) < 0 Then
                ErrorProvider.SetError(numCost, resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False
                Exit Sub
            ElseIf IsDBNumberNull(numInvestmentCost.Text) < 0 Then
                ErrorProvider.SetError(numInvestmentCost, resourcesError.GetString("PositiveCost"))
                WizardInvestment.IsValidating = False
                Exit Sub
            ElseIf IsDBNumberNull(numSharePurchase.Text) <= 0 Then
                ErrorProvider.SetError(numSharePurchase, resourcesError.GetString("InvalidtxtNoofShare"))
                WizardInvestment.IsValidating = False
                Exit Sub
            End If
            WizardInvestment.IsValidating = True

            WizardStep0.NextTo(WizardShareIssue)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Wizard Page 5:Select Total Share Issued"

    ''' <summary>
    ''' Total shares issued are loaded for the selected entity only the first time the page is
    ''' shown.
    ''' </summary>
    Private Sub WizardShareIssue_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardShareIssue.ShowFromNext
        Try
            If dgShareholding.RowCount > 0 Then
                Exit Sub
            End If
            pclsTrxEntityTotalShareIssued.gf_IntializeForm(dgShareholding, cboEntity)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub WizardShareIssue_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromNext
        Try
            ' The summed total of shares issued must be positive before the acquisition trial
            ' balance page is reached.
            If IsDBNumberNull(numShareholding.Text) <= 0 Then
                ErrorProvider.SetError(numShareholding, resourcesError.GetString("InvalidTotSharedIssued"))
                WizardShareIssue.IsValidating = False
                Exit Sub
            End If
            WizardShareIssue.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionI)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Going back returns to the investment page, where the grid and totals are kept as they were.
    ''' </summary>
    Private Sub WizardShareIssue_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardShareIssue.CloseFromBack
        WizardStep0.NextTo(WizardInvestment)
        WizardStep0.IsCancel = True

    End Sub

#End Region


    ''' <summary>
    ''' The label is always set, even on a revisit. The grid load that follows runs only while
    ''' dgAcquisitionI is empty.
    ''' </summary>
    Private Sub WizardAcquisitionI_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionI.ShowFromNext
        Try
            If Me.Text.ToLower().Contains("piecemeal") Then
                lblAcq1Main.Text = "Select piecemeal acquisition trial balance"
                lblAcq1Text.Visible = False
            Else
                lblAcq1Main.Text = "Select acquisition trial balance"
                lblAcq1Text.Visible = True
            End If
            If dgAcquisitionI.RowCount > 0 Then
                Exit Sub
            End If
            ' Available pre-acquisition balances are retrieved in "New" mode for ordinary
            ' acquisitions and in "AddAcq" mode for piecemeal ones.
            If Me.Text.ToLower().Contains("piecemeal") = False Then
                pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "New")
            Else
                pclsWProcessOBTB.gf_RetrieveAvailablePreAcq(dgAcquisitionI, cboEntity, "AddAcq")
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
