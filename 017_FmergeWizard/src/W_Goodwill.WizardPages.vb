' Handles the goodwill wizard's grid edits and page changes: acquisition and disposal grids each
' hold rows whose ComputeGoodwill flag is allowed only when GoodwillBalance is also True, and
' every edit recomputes the grid totals and then the overall goodwill. The pages run WizardSubsi,
' then WizardCOA, then WizardGoodwill, then WizardProgress, each moved with WizardStep0.NextTo.
' The delete option skips straight from WizardSubsi to WizardProgress. The shared strStatus field
' records the last transition, and a ShowFromNext handler resets its page only when strStatus
' names the forward close of the page before it, so entries survive other arrivals. Each
' CloseFromNext sets IsValidating to False to keep the user on the page when a check fails.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness

Imports System.Data
Imports System.Data.SqlClient

Imports WizardBase = DrateTix.UI.Wizard


Partial Public Class W_Goodwill
    Inherits System.Windows.Forms.Form
#Region "Datagrid Event"


    ''' <summary>
    ''' Runs for every validated cell in the acquisition grid, but the flag rule is only rechecked
    ''' when the cell is in the ComputeGoodwill column; the totals below are recomputed whichever
    ''' column was validated.
    ''' </summary>
    Private Sub dgAcquisition_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisition.CellValidated
        'Acquisition
        If e.ColumnIndex = dgAcquisition.Columns("ComputeGoodwill").Index Then
            ' The error is cleared first so that fixing either flag removes an earlier message; it
            ' is set again only if the rule still fails.
            dgAcquisition.Item(dgAcquisition.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = ""
            ' An empty GoodwillBalance cell counts the same as False, so ComputeGoodwill checked
            ' on such a row is flagged.
            If dgAcquisition.Item(dgAcquisition.Columns("GoodwillBalance").Index, e.RowIndex).Value Is Nothing Then
                ' Option Strict Off lets the Object cell value be compared with True directly,
                ' using late-bound conversion.
                If dgAcquisition.Item(dgAcquisition.Columns("ComputeGoodwill").Index, e.RowIndex).Value = True Then
                    dgAcquisition.Item(dgAcquisition.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")
                End If
            Else
                If dgAcquisition.Item(dgAcquisition.Columns("GoodwillBalance").Index, e.RowIndex).Value = False Then
                    If dgAcquisition.Item(dgAcquisition.Columns("ComputeGoodwill").Index, e.RowIndex).Value = True Then
                        dgAcquisition.Item(dgAcquisition.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")

                    End If
                End If
            End If
        End If
        ' Sums the acquisition grid into its balance, compute, debit and credit boxes, and then
        ' gf_CalTotalGoodwill combines them with the other totals.
        pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgAcquisition, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit)
        gf_CalTotalGoodwill()
    End Sub
#End Region
    ''' <summary>
    ''' Before a disposal cell is edited, the lookup column for the first selected cell's column is
    ''' filled using the chosen entity and group. With no selected cell, the edit is cancelled. A
    ''' failure in the lookup is shown in a message box, and the edit then goes ahead uncancelled.
    ''' </summary>
    Private Sub dgDisposal_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgDisposal.CellBeginEdit
        Try
            If dgDisposal.SelectedCells.Count > 0 Then
                pclsWGoodwill.gf_DatagridLookupColumnWGoodwill(dgDisposal, dgDisposal.SelectedCells(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the hidden forex columns of the first selected cell's row. Rate is set to 1, and
    ''' Forex_Debit and Forex_Credit copy Debit and Credit. Any exception is swallowed silently.
    ''' </summary>
    Private Sub dgDisposal_CellEndEditDetail()
        Try
            dgDisposal.Item(dgDisposal.Columns("Rate").Index, dgDisposal.SelectedCells(0).RowIndex).Value = 1
            dgDisposal.Item(dgDisposal.Columns("Forex_Debit").Index, dgDisposal.SelectedCells(0).RowIndex).Value = clsExtended.IsDBNumberNull(dgDisposal.Item(dgDisposal.Columns("Debit").Index, dgDisposal.SelectedCells(0).RowIndex).Value)
            dgDisposal.Item(dgDisposal.Columns("Forex_Credit").Index, dgDisposal.SelectedCells(0).RowIndex).Value = clsExtended.IsDBNumberNull(dgDisposal.Item(dgDisposal.Columns("Credit").Index, dgDisposal.SelectedCells(0).RowIndex).Value)
            ' The disposal checkboxes only ever set the row flags to True; when a box is
            ' unchecked, the row keeps whatever flag value it already had.
            If chkDisBalance.Checked = True Then
                dgDisposal.Item(dgDisposal.Columns("GoodwillBalance").Index, dgDisposal.SelectedCells(0).RowIndex).Value = True
            End If
            If chkDisCompute.Checked = True Then
                dgDisposal.Item(dgDisposal.Columns("ComputeGoodwill").Index, dgDisposal.SelectedCells(0).RowIndex).Value = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Also called from CellLeave, so moving off a cell reruns formatting, lookups and validation
    ''' even when nothing was typed.
    ''' </summary>
    Private Sub dgDisposal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposal.CellEndEdit
        ' The whole end-edit step runs only when a cell is selected. Later lookups use
        ' e.ColumnIndex, not the first selected cell's column.
        If dgDisposal.SelectedCells.Count > 0 Then
            dgDisposal.SelectedCells(0).ErrorText = ""
            ' Clears page-level errors set by the wizard validation, not only the grid cell error.
            ErrorProvider.Clear()
            ' The RowIndex > -1 test excludes the header row. Only Debit and Credit cells are
            ' reformatted; for example 1234.56 becomes the string "1,235" under a comma-grouping
            ' culture, because N0 rounds to a whole number.
            If e.RowIndex > -1 AndAlso (e.ColumnIndex = dgDisposal.Columns("Debit").Index Or e.ColumnIndex = dgDisposal.Columns("Credit").Index) Then
                Dim strDebit As Double
                ' Despite its name, strDebit is a Double; the cell value is turned into a number
                ' by IsDBNumberNull and then written back to the cell as text.
                strDebit = clsExtended.IsDBNumberNull(dgDisposal.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                dgDisposal.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = strDebit.ToString("N0")
            End If
            ' Refreshes the chart-of-account description and type for the edited column of the
            ' disposal grid.
            pclsJournal.gf_GetChartOfAccDesc(dgDisposal, e.ColumnIndex, True)
            pclsJournal.gf_GetChartOfAccType(dgDisposal, e.ColumnIndex, True)

            'goodwill balance checking
            With dgDisposal
                .Item(.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = ""
                ' Same flag rule as the acquisition grid: ComputeGoodwill may be True only when
                ' GoodwillBalance is True, and an empty GoodwillBalance counts as False.
                If .Item(.Columns("GoodwillBalance").Index, e.RowIndex).Value Is Nothing Then
                    If .Item(.Columns("ComputeGoodwill").Index, e.RowIndex).Value = True Then
                        .Item(.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")

                    End If
                Else
                    If .Item(.Columns("GoodwillBalance").Index, e.RowIndex).Value = False Then
                        If .Item(.Columns("ComputeGoodwill").Index, e.RowIndex).Value = True Then
                            .Item(.Columns("ComputeGoodwill").Index, e.RowIndex).ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")

                        End If
                    End If

                End If
            End With

            ' Runs after the flag check, so a ComputeGoodwill flag set here from chkDisCompute is
            ' not checked until the next pass, and the forex columns are filled before the totals
            ' are summed.
            dgDisposal_CellEndEditDetail()
            pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgDisposal, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit)
            gf_CalTotalGoodwill()
        End If
    End Sub

    ''' <summary>
    ''' Passes the leave event's arguments straight to the end-edit handler, since both use
    ''' DataGridViewCellEventArgs.
    ''' </summary>
    Private Sub dgDisposal_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposal.CellLeave
        dgDisposal_CellEndEdit(sender, e)
    End Sub

#Region "Wizard Event"

    ''' <summary>
    ''' Going back from the subsidiary page returns to the intro page. IsCancel is cleared here,
    ''' while the later pages set it to True.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first failure, so only one field carries an error at
    ''' a time. The order is process type, entity, group, description, and then the year lock for
    ''' the chosen period.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()

        If rbtnProcess.Checked = False And rbtnDelete.Checked = False Then
            ErrorProvider.SetError(rbtnProcess, clsError.resourcesError.GetString("ChooseProcessType"))
            WizardSubsi.IsValidating = False
        ElseIf cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
        ElseIf txtDescription.Text = "" Then
            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
            WizardSubsi.IsValidating = False
        ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            ' Set before NextTo so that WizardCOA_ShowFromNext sees this value and resets the COA
            ' page.
            strStatus = "WizardSubsi_CloseFromNext"
            If rbtnProcess.Checked = True Then
                WizardStep0.NextTo(WizardCOA)
                WizardStep0.IsCancel = True
            ElseIf rbtnDelete.Checked = True Then
                ' Choosing delete goes directly to the progress page without the COA and goodwill
                ' pages, and IsCancel is left unchanged.
                WizardStep0.NextTo(WizardProgress)
            End If
        End If
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardCOA.CloseFromBack
        ' This value differs from "WizardSubsi_CloseFromNext", so the COA page keeps its entries
        ' until the subsidiary page is passed forward again.
        strStatus = "WizardCOA_CloseFromBack"
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The reset block runs only when the page is reached from the subsidiary page; the grid totals
    ''' are recomputed every time the page is shown. Any exception is swallowed.
    ''' </summary>
    Private Sub WizardCOA_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCOA.ShowFromNext
        Try
            If strStatus = "WizardSubsi_CloseFromNext" Then
                txtPreviousGoodwill.Text = "0"
                txtTotalGoodwill.Text = "0"
                chkAmortised.Checked = False
                chkWrittenOff.Checked = False
                chkReserve.Checked = False
                txtGoodwillAmortised.Text = "0"
                txtGoodwillWrittenOff.Text = "0"
                txtReserveConsolidation.Text = "0"
                cboGoodwill.Text = ""
                cboExchangeReserve.Text = ""
                Label4.Text = "Detail of current " & pclsWGoodwill.pgTransactionYearType.ToLower & " Goodwill"

                ' When gf_MinYear is True, the opening balance inputs are shown and all
                ' previous-goodwill, amortised and written-off controls are hidden, and no
                ' previous record is fetched. Otherwise the visibility is reversed and
                ' gf_RetrieveRecord fills the previous and total goodwill.
                If pclsWGoodwill.gf_MinYear(cboPeriod) = True Then
                    lblPreviousClosingRate.Visible = False
                    numPreviousClosingCode.Visible = False
                    numPreviousClosingDesc.Visible = False
                    numPreviousClosingRate.Visible = False

                    txtOpeningBalance.Visible = True
                    txtOpening.Visible = True
                    lblResultOpeningBalance.Visible = True
                    txtResultOpening.Visible = True

                    lblPreviousGoodwill.Visible = False
                    txtPreviousGoodwill.Visible = False
                    lblResultPreviousGoodwill.Visible = False
                    txtResultPreviousGoodwill.Visible = False
                    chkAmortised.Visible = False
                    lblGoodwillAmortised.Visible = False
                    txtGoodwillAmortised.Visible = False
                    chkWrittenOff.Visible = False
                    lblGoodwillWrittenOff.Visible = False
                    txtGoodwillWrittenOff.Visible = False

                    lblResultAmortised.Visible = False
                    txtResultAmortised.Visible = False
                    lblResultWrittenOff.Visible = False
                    txtResultWrittenOff.Visible = False
                Else
                    lblPreviousClosingRate.Visible = True
                    numPreviousClosingCode.Visible = True
                    numPreviousClosingDesc.Visible = True
                    numPreviousClosingRate.Visible = True

                    txtOpeningBalance.Visible = False
                    txtOpening.Visible = False
                    lblResultOpeningBalance.Visible = False
                    txtResultOpening.Visible = False

                    lblPreviousGoodwill.Visible = True
                    txtPreviousGoodwill.Visible = True
                    lblResultPreviousGoodwill.Visible = True
                    txtResultPreviousGoodwill.Visible = True
                    chkAmortised.Visible = True
                    lblGoodwillAmortised.Visible = True
                    txtGoodwillAmortised.Visible = True
                    chkWrittenOff.Visible = True
                    lblGoodwillWrittenOff.Visible = True
                    txtGoodwillWrittenOff.Visible = True

                    lblResultAmortised.Visible = True
                    txtResultAmortised.Visible = True
                    lblResultWrittenOff.Visible = True
                    txtResultWrittenOff.Visible = True

                    pclsWGoodwill.gf_RetrieveRecord(txtPreviousGoodwill, txtTotalGoodwill, cboEntity, cboPeriod, cboGroup)
                End If
                ' Closing rates are loaded in both branches: the current period straight from
                ' cboPeriod, and the previous period through the lookup filled by
                ' gf_PreviousPeriod.
                clsExtended.gf_RetrieveCurrency(cboEntity, numCurrentClosingRate, numCurrentClosingCode, numCurrentClosingDesc, cboPeriod, "Closing")
                Dim objClosurePeriod As New DrateTix.FMerge_LookUp
                pclsWGoodwill.gf_PreviousPeriod(cboPeriod, objClosurePeriod)
                clsExtended.gf_RetrieveCurrency(cboEntity, numPreviousClosingRate, numPreviousClosingCode, numPreviousClosingDesc, objClosurePeriod, "Closing")
            End If

            ' These run outside the reset block so the summary boxes match the grids even when the
            ' page is shown again without a reset.
            With pclsTrxGoodwillExchangeReserve
                .gf_CalDataGridColumn(dgAcquisition, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit)
                .gf_CalDataGridColumn(dgDisposal, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit)
            End With

            gf_CalTotalGoodwill()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both account lookups must be chosen and both closing-rate boxes must be non-empty. The
    ''' previous rate is tested by its Text whether or not it is visible. Any exception is
    ''' swallowed, leaving IsValidating as it was.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()
            'check level 4 goodwill coa
            If cboGoodwill.Text = "" Then
                ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf cboExchangeReserve.Text = "" Then
                ErrorProvider.SetError(cboExchangeReserve, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf numCurrentClosingRate.Text = "" Then
                ErrorProvider.SetError(numCurrentClosingRate, clsError.resourcesError.GetString("InvalidCurrentClosingRate"))
                WizardCOA.IsValidating = False
            ElseIf numPreviousClosingRate.Text = "" Then
                ErrorProvider.SetError(numPreviousClosingRate, clsError.resourcesError.GetString("InvalidPreviousClosingRate"))
                WizardCOA.IsValidating = False
            Else
                WizardCOA.IsValidating = True
                ' WizardGoodwill_ShowFromNext looks for this value to reinitialise both grids.
                strStatus = "WizardCOA_CloseFromNext"
                WizardStep0.NextTo(WizardGoodwill)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Moves back to the COA page. The status does not match "WizardSubsi_CloseFromNext", so the
    ''' COA reset does not run on this move.
    ''' </summary>
    Private Sub WizardGoodwill_CloseFromBack(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardGoodwill.CloseFromBack
        strStatus = "WizardGoodwill_CloseFromBack"
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Resets the checkboxes and titles and rebuilds both grids only when the page is reached from
    ''' the COA page. The acquisition grid is built for the entity and period, and the disposal grid
    ''' in its "disposal" mode.
    ''' </summary>
    Private Sub WizardGoodwill_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardGoodwill.ShowFromNext
        Try
            If strStatus = "WizardCOA_CloseFromNext" Then
                chkAcqCompute.Checked = False
                chkAcqBalance.Checked = False
                chkDisCompute.Checked = False
                chkDisBalance.Checked = False
                lblAcqTitle.Text = "Details of goodwill from acquisition for current " & pclsWGoodwill.pgTransactionYearType.ToLower
                lblDispTitle.Text = "Details of goodwill of disposed subsidiary for current " & pclsWGoodwill.pgTransactionYearType.ToLower

                pclsWGoodwill.gf_IntializeForm(dgAcquisition, cboEntity, cboPeriod)
                pclsWGoodwill.gf_IntializeForm(dgDisposal, "disposal")

                ' Rate and the forex columns are hidden in both grids because they are filled by
                ' code, as in dgDisposal_CellEndEditDetail, rather than typed by the user.
                With dgAcquisition
                    .Columns("Forex_Debit").Visible = False
                    .Columns("Forex_Credit").Visible = False
                    .Columns("Rate").Visible = False
                End With
                With dgDisposal
                    .Columns("Forex_Debit").Visible = False
                    .Columns("Forex_Credit").Visible = False
                    .Columns("Rate").Visible = False
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both grids are validated before either error count is read; the counts start at 0 and must
    ''' be set by gf_Validate through its argument.
    ''' </summary>
    Private Sub WizardGoodwill_CloseFromNext(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardGoodwill.CloseFromNext
        Dim intAcqError As Integer = 0
        Dim intDispError As Integer = 0
        Try

            With pclsWGoodwill
                .gf_Validate(dgAcquisition, intAcqError)
                .gf_Validate(dgDisposal, intDispError)
            End With
            ' A single error in either grid keeps the page, and the acquisition count is tested
            ' first; moving on needs both counts to be 0.
            If intAcqError > 0 Then
                WizardGoodwill.IsValidating = False
                Exit Sub
            Else
                If intDispError > 0 Then
                    WizardGoodwill.IsValidating = False
                    Exit Sub
                Else
                    strStatus = "WizardGoodwill_CloseFromNext"
                    WizardGoodwill.IsValidating = True
                    WizardStep0.NextTo(WizardProgress)
                    WizardStep0.IsCancel = True
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Going back from the progress page always returns to the goodwill page and sets IsCancel
    ''' again.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As System.Object, ByVal e As WizardBase.PageEventArgs) Handles WizardProgress.CloseFromBack
        strStatus = "WizardProgress_CloseFromBack"
        WizardStep0.NextTo(WizardGoodwill)
        WizardStep0.IsCancel = True
    End Sub
#End Region
End Class
