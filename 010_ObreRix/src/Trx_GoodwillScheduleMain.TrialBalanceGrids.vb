' Handles resetting the goodwill schedule form, the summary grid's add and open actions, and cell
' editing in three trial balance grids and the first result grid. Add clears every control and
' reloads the lookup combos, while double-click loads the record whose code sits in the selected
' summary row; both then switch to the details tab. The trial balance grids share one pattern:
' starting an edit can fill a blank rate into column 4, and ending or leaving a cell reformats
' amounts, refreshes the account description and recomputes that grid's debit and credit totals.
' sFinGoodwillCode and mblnDirty are the state shared across these handlers.
#Region "   Imports"

Imports DrateTix
Imports ValsaNo.FIUtilities
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports ValsaNo.CommonModule

#End Region

Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

#Region "   Overrides Procedure & Function"

    ''' <summary>
    ''' Rate boxes go back to "0" rather than blank, while the other text fields are emptied; the
    ''' journal is then reloaded for the current dtpDate.
    ''' </summary>
    Private Sub ClearForm()
        'Clear for all
        txtMI.Text = ""
        txtLocalInvestment.Text = ""
        txtMIEx.Text = ""
        txtGoodwill.Text = ""
        numTB1AvrRate.Text = "0"
        numTB1ClosingRate.Text = "0"
        numTB2ClosingRate.Text = "0"
        numTB2AvrRate.Text = "0"
        cboPerentageShareHolding.Text = ""
        txtRemarks.Text = ""
        txtAggregateCode2.Text = ""
        txtOCIAggregateCode.Text = ""
        gf_ClearFormDetails()
        txtPAcquisition.Text = ""
        txtPiecemealDisposalProceed.Text = ""
        txtPiecemealCostofInvestment.Text = ""
        txtPiecemealDisposalCompany.Text = ""
        txtPiecemealAcquisition.Text = ""
        txtResultOCI.Text = ""
        txtPiecemealDisposalGroup.Text = ""
        ' Trim means an entity that is only spaces counts as no entity, so the share holding combo
        ' stays disabled.
        If cboEntity.Text.Trim = "" Then

            cboPerentageShareHolding.Enabled = False
        Else
            cboPerentageShareHolding.Enabled = True
        End If


        ' Drops the code that dgvSummary_DoubleClick took from the summary row, so the form no
        ' longer points at the previously opened record.
        sFinGoodwillCode = 0
        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub

    Private Sub gf_ClearFormDetails()

        ' The premium field is reset to "0" instead of an empty string.
        txtControllingStakePremium.Text = "0"

    End Sub

#End Region

#Region " Summary Controls "


    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        ' The class-level clear runs before the local ClearForm, and the combos are reinitialized
        ' only after both have emptied the form.
        pclsTrxGoodwillScheduleMain.gf_ClearForm(Me)
        ClearForm()
        pclsTrxGoodwillScheduleMain.gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, _
                                                    cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, _
                                                    cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)

        ' Marked unmodified after the reset so that clearing and reloading controls is not
        ' reported as an unsaved change.
        mblnDirty = Modified.UnModified
        tabInfomation.SelectTab("tabpDetails")

    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no CurrentRow to read the code from.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        ' The code must be set before RetrieveFormData runs.
        sFinGoodwillCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_GoodwillCode").Value

        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        ' Set to 1 only here in this file, when an existing record is opened.
        iDeleteDirty = 1
        ' Loading the record fills the grids, which fires CellValueChanged and sets mblnDirty, so
        ' the flag is reset afterwards.
        mblnDirty = Modified.UnModified
    End Sub
#End Region

#Region " Tab Controls "

#Region " tabpJournalTB "
    ''' <summary>
    ''' Column 4 holds the row's rate and column 7 its account class. When the rate is 0, a "BS" row
    ''' takes numTB1ClosingRate and any other row takes numTB1AvrRate; for example, a "BS" row with
    ''' closing rate 1.25 gets 1.25. A rate box that is 0 or negative leaves the cell at 0, and a
    ''' nonzero rate already in the row is kept.
    ''' </summary>
    Private Sub dgTB1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB1.CellBeginEdit
        Try
            If dgTB1.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnTB(dgTB1, dgTB1.SelectedCells(0).ColumnIndex)
                If IsDBNumberNull(dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(4).Value) = 0 Then
                    If dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(7).Value = "BS" Then
                        If IsDBNumberNull(numTB1ClosingRate.Text) > 0 Then dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB1ClosingRate.Text)
                    Else
                        If IsDBNumberNull(numTB1AvrRate.Text) > 0 Then dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB1AvrRate.Text)
                    End If
                Else
                    dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = dgTB1.Rows(dgTB1.SelectedCells(0).RowIndex).Cells(4).Value
                End If
            Else
                ' Without a selected cell there is no row to work on, so the edit is cancelled.
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Errors are only shown in a message box; the edit is not cancelled.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Columns 2, 3, 5 and 6 become whole-number text with group separators, for example 1234.6
    ''' becomes "1,235". Column 4 is written with 13 decimals and passed to gf_NumBoxFormatNumber.
    ''' The description and the TB1 totals are then refreshed for the edited row.
    ''' </summary>
    Private Sub dgTB1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellEndEdit
        With dgTB1
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If

                    If e.ColumnIndex = 4 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N13"))
                    End If
                End If
                pclsTrxGoodwillScheduleMain.gf_GetChartOfAccDesc(dgTB1, e.ColumnIndex, False)
                ' The totals land in numTB1TotalDebit and numTB1TotalCredit, and the result
                ' depends on the code of the selected type.
                pclsTrxGoodwillScheduleMain.ForexComputationTB(dgTB1, e.RowIndex, cboType.Text("code"), numTB1TotalDebit, numTB1TotalCredit)

                ' A nonzero rate is formatted a second time after the forex computation; a zero
                ' rate is left as it is.
                If IsDBNumberNull(.Item(4, e.RowIndex).Value) <> 0 Then
                    .Item(4, e.RowIndex).Value = gf_NumBoxFormatNumber(.Item(4, e.RowIndex).Value)
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell reruns the end-edit logic, so formatting and totals refresh even when nothing
    ''' was typed.
    ''' </summary>
    Private Sub dgTB1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellLeave
        dgTB1_CellEndEdit(sender, e)
    End Sub
    Private Sub dgTB1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellValueChanged
        ' Any change flags the form as modified, including values that these handlers write
        ' themselves while formatting.
        mblnDirty = clsData.Modified.Modified
    End Sub

#End Region

#Region " tabpJournalTB2 "
    ''' <summary>
    ''' Works like the TB1 handler but takes numTB2ClosingRate for "BS" rows and numTB2AvrRate for
    ''' the others.
    ''' </summary>
    Private Sub dgTB2_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB2.CellBeginEdit
        Try
            If dgTB2.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnTB(dgTB2, dgTB2.SelectedCells(0).ColumnIndex)
                If IsDBNumberNull(dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(4).Value) = 0 Then
                    If dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(7).Value = "BS" Then
                        If IsDBNumberNull(numTB2ClosingRate.Text) > 0 Then dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB2ClosingRate.Text)
                    Else
                        If IsDBNumberNull(numTB2AvrRate.Text) > 0 Then dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB2AvrRate.Text)
                    End If
                Else
                    dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = dgTB2.Rows(dgTB2.SelectedCells(0).RowIndex).Cells(4).Value
                End If
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the TB1 handler, with totals going to numTB2TotalDebit and numTB2TotalCredit.
    ''' </summary>
    Private Sub dgTB2_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellEndEdit
        With dgTB2
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If

                    If e.ColumnIndex = 4 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N13"))
                    End If
                End If
                pclsTrxGoodwillScheduleMain.gf_GetChartOfAccDesc(dgTB2, e.ColumnIndex, False)
                pclsTrxGoodwillScheduleMain.ForexComputationTB(dgTB2, e.RowIndex, cboType.Text("code"), numTB2TotalDebit, numTB2TotalCredit)

                If IsDBNumberNull(.Item(4, e.RowIndex).Value) <> 0 Then
                    .Item(4, e.RowIndex).Value = gf_NumBoxFormatNumber(.Item(4, e.RowIndex).Value)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell reruns the TB2 end-edit logic.
    ''' </summary>
    Private Sub dgTB2_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellLeave
        dgTB2_CellEndEdit(sender, e)
    End Sub
    Private Sub dgTB2_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB2.CellValueChanged
        ' Any change flags the form as modified.
        mblnDirty = clsData.Modified.Modified
    End Sub

#End Region

#Region " tabpJournalTB3 "
    ''' <summary>
    ''' Works like the TB1 handler but takes numTB3ClosingRate and numTB3AvrRate.
    ''' </summary>
    Private Sub dgTB3_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB3.CellBeginEdit
        Try
            If dgTB3.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnTB(dgTB3, dgTB3.SelectedCells(0).ColumnIndex)
                If IsDBNumberNull(dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(4).Value) = 0 Then
                    If dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(7).Value = "BS" Then
                        If IsDBNumberNull(numTB3ClosingRate.Text) > 0 Then dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB3ClosingRate.Text)
                    Else
                        If IsDBNumberNull(numTB3AvrRate.Text) > 0 Then dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(4).Value = IsDBNumberNull(numTB3AvrRate.Text)
                    End If
                Else
                    dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(4).Value = dgTB3.Rows(dgTB3.SelectedCells(0).RowIndex).Cells(4).Value
                End If
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike TB1 and TB2, only columns 2 and 3 are reformatted as whole numbers here; columns 5
    ''' and 6 keep what was typed. Totals go to numTB3TotalDebit and numTB3TotalCredit.
    ''' </summary>
    Private Sub dgTB3_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB3.CellEndEdit
        With dgTB3
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If

                    If e.ColumnIndex = 4 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N13"))
                    End If
                End If
                pclsTrxGoodwillScheduleMain.gf_GetChartOfAccDesc(dgTB3, e.ColumnIndex, False)
                pclsTrxGoodwillScheduleMain.ForexComputationTB(dgTB3, e.RowIndex, cboType.Text("code"), numTB3TotalDebit, numTB3TotalCredit)

                If IsDBNumberNull(.Item(4, e.RowIndex).Value) <> 0 Then
                    .Item(4, e.RowIndex).Value = gf_NumBoxFormatNumber(.Item(4, e.RowIndex).Value)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell reruns the TB3 end-edit logic.
    ''' </summary>
    Private Sub dgTB3_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB3.CellLeave
        dgTB3_CellEndEdit(sender, e)
    End Sub
    Private Sub dgTB3_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB3.CellValueChanged
        ' Any change flags the form as modified.
        mblnDirty = clsData.Modified.Modified
    End Sub
#End Region

#Region " tabpResult1 "
    ''' <summary>
    ''' Prepares the lookup for the selected column based on cboType, then lets DefineRateToDgResult
    ''' fill the row's rate. It receives the closing rates of all three trial balances, the average
    ''' rates of only TB2 and TB3, and both percentage combos. Without a selected cell the edit is
    ''' cancelled.
    ''' </summary>
    Private Sub dgResult1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult1.CellBeginEdit
        Try
            If dgResult1.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnResult(dgResult1, dgResult1.SelectedCells(0).ColumnIndex, cboType, True)
                pclsTrxGoodwillScheduleMain.DefineRateToDgResult(dgResult1, dgResult1.SelectedCells(0).RowIndex, cboType, numTB1ClosingRate, numTB2ClosingRate, numTB3ClosingRate, numTB2AvrRate, numTB3AvrRate, cboPerentageShareHolding, cboPercentageInv, True)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Errors are shown in a message box and the edit goes ahead.
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#End Region

End Class
