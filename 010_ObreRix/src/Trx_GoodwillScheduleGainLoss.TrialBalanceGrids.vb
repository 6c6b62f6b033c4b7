' Drives the trial-balance side of the goodwill gain/loss form. gf_refreshFrom reshapes the tabs
' and inputs for the chosen disposal type. The summary grid handlers either start a new record or
' load an existing one. The two trial-balance grids prefill exchange rates and format amounts as
' cells are edited. Hidden tabs are parked in colRemovedTabs and restored on the next refresh, so
' that collection and each tab's Tag are shared state between refreshes. sFinGoodwillCode holds
' the record in view, and mblnDirty tracks unsaved edits; the load and clear paths reset mblnDirty
' last so their own writes do not count as changes.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeControl
Imports FMergeSecurity
Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits bsForm
#Region "          Event Handlers        "
    ''' <summary>
    ''' Rebuilds the details tabs for the current cboType code. It first undoes the previous refresh
    ''' by restoring parked tabs and resetting controls and amounts. Then, only for the three
    ''' disposal codes, it renames tabs and parks the ones that do not apply. Any other code stops
    ''' after the reset, leaving the rate inputs visible and every tab shown.
    ''' </summary>
    Private Sub gf_refreshFrom()
        Dim lintIndex As Integer
        Dim tabPageGainLoss As TabPage
        Dim tabPageOld As TabPage
        lblOriPercentageSub.Visible = False
        cboOriPerentageShareHolding.Visible = False

        ' An empty type code hides the whole tab control, but the reset below still runs so the
        ' form is ready when a type is picked.
        If cboType.Text("Code") = "" Then
            Me.TabDetails.Visible = False
        Else
            Me.TabDetails.Visible = True
        End If
        ' Parked tabs are re-added at the end of the tab list, then the next loop moves each page
        ' to the position stored in its Tag, so every Tag must hold an integer index.
        For Each tabPageGainLoss In colRemovedTabs
            Me.TabDetails.Controls.Add(tabPageGainLoss)
        Next

        For Each tabPageOld In Me.TabDetails.TabPages
            lintIndex = tabPageOld.Tag
            Me.TabDetails.TabPages(lintIndex) = tabPageOld
        Next

        Me.TabDetails.SelectedTab = Me.TabDetails.TabPages(0)

        ' Emptied only after the parked pages are back in the tab control; clearing it earlier
        ' would drop them from both places.
        colRemovedTabs.Clear()
        Me.dgTB1.ReadOnly = False
        Me.dgTB2.ReadOnly = False
        Me.lblTB1ClosingRate.Visible = True
        Me.lblTB1AvrRate.Visible = True
        Me.numTB1ClosingRate.Visible = True
        Me.numTB1AvrRate.Visible = True
        Me.lblTB2ClosingRate.Visible = True
        Me.lblTB2AvrRate.Visible = True
        Me.numTB2ClosingRate.Visible = True
        Me.numTB2AvrRate.Visible = True
        Me.pnlMethod.Visible = True
        Me.pnlPiecemealEquity.Visible = False
        Me.pnlResultGainLoss.Visible = False
        Me.pnlReultEquity.Visible = False
        Me.rbtnOptionOne.Checked = False
        Me.rbtnOptionTwo.Checked = False
        Me.chkOCINCIManualInput.Checked = False

        ' The same two radio buttons serve both methods, so their captions are set per type; for
        ' any other type they keep whatever text they had.
        If cboType.Text("Code") = "W_DisposalGainLoss" Or cboType.Text("Code") = _
            "W_DisposalGainLoss_SubsiToAss" Then
            rbtnOptionOne.Text = "Auto"
            rbtnOptionTwo.Text = "Manual"
        ElseIf cboType.Text("Code") = "W_PiecemealDisposalGainLoss" Then
            rbtnOptionOne.Text = "Equity Transaction"
            rbtnOptionTwo.Text = "Gain/Loss on Disposal"
        End If
        Me.lblPercentageSub.Text = "% of Shareholding"
        ' Only the subsidiary-to-associate disposal shows the original shareholding combo that was
        ' hidden at the top.
        If cboType.Text("Code") = "W_DisposalGainLoss_SubsiToAss" Then
            Me.lblPercentageSub.Text = "% of Disposal Shareholding"
            Me.lblOriPercentageSub.Visible = True
            Me.cboOriPerentageShareHolding.Visible = True
        End If
        Me.lblNote.Visible = False
        Me.lblAggregateCode2.Visible = True
        Me.txtAggregateCode2.Visible = True
        Me.tlbBsForm.ShowCopyButton = False
        Me.numTB1AvrRate.Enabled = True

        Me.cboPiecemealGoodwill.Text = ""
        Me.cboWriteOff.Text = ""
        Me.numWriteOff.Text = "0"
        Me.numWriteOffTax.Text = "0"
        Me.cboReserve.Text = ""
        Me.numReserve.Text = "0"
        Me.numReserveTax.Text = "0"
        Me.cboOtherGoodwill.Text = ""
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCITaxTotal.Text = "0"
        Me.numOCINCITotal.Text = "0"
        Me.numFairValueRemain.Text = "0"
        Me.numRemainCOI.Text = "0"
        Me.numRemainGainRecognised.Text = "0"
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainGainRemeasurement.Text = "0"
        Me.numRemainPostAcqEquity.Text = "0"
        Me.cboMI_PL.Text = ""
        Dim FMergeEntry As DrateTix.FMerge_DataGridViewEntry = New DrateTix.FMerge_DataGridViewEntry()
        ' The first two cases fall through to the same code as the Case Else skips, so the
        ' renaming and tab removal below apply only to these three codes.
        Select Case cboType.Text("Code")
            Case "W_DisposalGainLoss", "W_PiecemealDisposalGainLoss"
            Case "W_DisposalGainLoss_SubsiToAss"
            Case Else
                Exit Sub
        End Select
        Me.TabDetails.TabPages("TabTB1").Text = "Disp Trial Balance"
        Me.TabDetails.TabPages("TabTB2").Text = "Acq Trial Balance"
        Me.TabDetails.TabPages("TabPostacquisitionreserve").Text = "Post Acq Reserve Result"
        Me.lblNote.Visible = False

        If cboType.Text("Code") = "W_DisposalGainLoss" Or cboType.Text("Code") = _
            "W_DisposalGainLoss_SubsiToAss" Then
            Me.TabDetails.TabPages("TabGainResult").Text = "Result"
            Me.pnlMethod.Visible = False
            Me.lblNote.Visible = True
        Else
            Me.TabDetails.TabPages("TabPiecemealGainResult").Text = "Result"
        End If

        ' Each removed tab goes into colRemovedTabs so the next refresh can restore it. For
        ' W_PiecemealDisposalGainLoss, TabGainResult, TabOCIItem, TabRemainShares and
        ' TabREWorkings are parked. For W_DisposalGainLoss, TabPiecemealGainResult and
        ' TabRemainShares are parked. For the subsidiary-to-associate case only
        ' TabPiecemealGainResult goes, so TabRemainShares stays.
        For Each tabPageItem As TabPage In Me.TabDetails.TabPages

            If cboType.Text("Code") = "W_DisposalGainLoss" Or cboType.Text("Code") = _
          "W_DisposalGainLoss_SubsiToAss" Then


                If tabPageItem.Name = "TabPiecemealGainResult" Then 'this is tab result..
                    colRemovedTabs.Add(tabPageItem)
                    Me.TabDetails.Controls.Remove(tabPageItem)
                End If
            End If
            If cboType.Text("Code") = "W_DisposalGainLoss" Then
                If tabPageItem.Name = "TabRemainShares" Then
                    colRemovedTabs.Add(tabPageItem)
                    Me.TabDetails.Controls.Remove(tabPageItem)

                End If
            End If
            If cboType.Text("Code") = "W_PiecemealDisposalGainLoss" Then
                If tabPageItem.Name = "TabGainResult" Or tabPageItem.Name = _
                        "TabOCIItem" Or tabPageItem.Name = "TabRemainShares" Or _
                            tabPageItem.Name = "TabREWorkings" Then
                    colRemovedTabs.Add(tabPageItem)
                    Me.TabDetails.Controls.Remove(tabPageItem)
                End If
            End If
        Next
        ' The rate inputs made visible during the reset are hidden again for these disposal types.
        Me.lblTB1ClosingRate.Visible = False
        Me.lblTB1AvrRate.Visible = False
        Me.numTB1ClosingRate.Visible = False
        Me.numTB1AvrRate.Visible = False
        Me.lblTB2ClosingRate.Visible = False
        Me.lblTB2AvrRate.Visible = False
        Me.numTB2ClosingRate.Visible = False
        Me.numTB2AvrRate.Visible = False
        ' Sets up both trial-balance grids and the result grid for these types, with "MIDisposal"
        ' and "LC" as fixed arguments.
        pclsTrxGoodwillScheduleMain.gf_IntializeResult1_Result2(Me.dgTB1, Me.dgTB2, FMergeEntry, _
                                                               Me.dgResult1, "MIDisposal", "LC")

    End Sub

    ''' <summary>
    ''' Clears the header and workings inputs of the details tab. Rate boxes and the goodwill figure
    ''' go to "0" rather than blank, and sFinGoodwillCode returns to 0 so no summary row counts as
    ''' loaded.
    ''' </summary>
    Private Sub ClearForm()
        Me.numTB1AvrRate.Text = "0"
        Me.numTB1ClosingRate.Text = "0"
        Me.numTB2ClosingRate.Text = "0"
        Me.numTB2AvrRate.Text = "0"

        Me.txtAcquisition.Text = ""
        Me.txtAmortised.Text = ""
        Me.txtDisposalCompany.Text = ""
        Me.txtDisposalGroup.Text = ""
        Me.txtDisposalProceed.Text = ""
        Me.txtGoodwillOnAcquisition.Text = "0"
        Me.cboPerentageShareHolding.Text = ""
        Me.cboOriPerentageShareHolding.Text = ""
        Me.txtRemarks.Text = ""
        Me.txtAggregateCode2.Text = ""
        Me.txtCostofInvestment.Text = ""
        Me.txtOCIAggregateCode.Text = ""
        Me.txtRemainRsltGainRemeasurement.Text = ""
        Me.txtPiecemealDisposalProceed.Text = ""
        Me.txtPiecemealCostofInvestment.Text = ""
        Me.txtPiecemealDisposalCompany.Text = ""
        Me.txtPiecemealAcquisition.Text = ""
        Me.txtPiecemealAmortised.Text = ""
        Me.txtPiecemealDisposalGroup.Text = ""
        Me.txtAcceretion.Text = ""
        Me.txtEquityResultGoodwill.Text = ""
        Me.txtEquityResultRemeasureGainLoss.Text = ""
        Me.txtREWorkingsPostAcq.Text = ""
        Me.txtREWorkingsPostAcqRemainShares.Text = ""
        Me.txtREWorkingCurPL.Text = ""
        Me.txtREWorkingPostAcqPriorSubsi.Text = ""
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Text = ""
        Me.txtREWorkingrecyclingOCIitems.Text = ""
        Me.txtREworkingsTotal.Text = ""

        ' The shareholding percentage can be picked only once an entity is chosen.
        If Me.cboEntity.Text.Trim <> "" Then
            Me.cboPerentageShareHolding.Enabled = True
        Else
            Me.cboPerentageShareHolding.Enabled = False
        End If
        sFinGoodwillCode = 0
        ' Runs after the reset, passing the date picker to the journal helper.
        pclsJournal.gf_RetrieveRecord(Me.dtpDate)
    End Sub

    ''' <summary>
    ''' Starts a new entry. The shared main class clears the form, ClearForm resets the local
    ''' fields, then the combos and summary grid are re-initialised before switching to the details
    ''' tab.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        Dim lclsGoodwillSchedule As clsTrxGoodwillScheduleMain
        lclsGoodwillSchedule = pclsTrxGoodwillScheduleMain

        With lclsGoodwillSchedule

            .gf_ClearForm(Me)
            ClearForm()
            .gf_IntializeGainLossForm(Me.dgvSummary, Me.cboEntity, Me.cboType, Me.cboWriteOff, Me.cboReserve, _
                                   Me.cboOtherGoodwill, Me.cboPiecemealGoodwill, Me.cboInvestmentAssociates, _
                                   Me.cboMI_PL, Me.cboPMDispInvestmentSubsi, Me.cboRemainRemeasureGainLoss)
        End With
        ' Set after clearing and initialising so that value-change events from those steps, such
        ' as dgTB1_CellValueChanged, do not leave the new entry flagged as modified.
        mblnDirty = clsData.Modified.Unchanged
        Me.tabInfomation.SelectTab("tabpDetails")

    End Sub

    ''' <summary>
    ''' Opens the record under the current summary row by taking its Fin_GoodwillCode into
    ''' sFinGoodwillCode, which RetrieveFormData then reads.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no current row to read a code from.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        sFinGoodwillCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_GoodwillCode").Value
        RetrieveFormData()
        Me.tabInfomation.SelectTab("tabpDetails")

        ' Set only on this load path, not when starting a new entry through dgvSummary_labelAdd.
        Me.iDeleteDirty = 1
        mblnDirty = clsData.Modified.Unchanged

    End Sub

    ''' <summary>
    ''' When an edit starts on any cell of dgTB1, fills that row's rate cell (column 4) if it reads
    ''' as zero. A column 7 value of "BS" takes the closing rate, and any other value takes the
    ''' average rate; a rate box that reads as zero leaves the cell alone. Example: column 7 "BS",
    ''' empty column 4, closing rate 3.5 and average 3.2 gives 3.5. Without a selected cell the edit
    ''' is cancelled.
    ''' </summary>
    Private Sub dgTB1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB1.CellBeginEdit
        Try
            If Me.dgTB1.SelectedCells.Count > 0 Then
                ' Lookup setup for the column being edited runs before the rate check.
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnTB(Me.dgTB1, Me.dgTB1.SelectedCells(0).ColumnIndex)
                If clsExtended.IsDBNumberNull(Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(4).Value) = 0 Then
                    If Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(7).Value = "BS" Then
                        'closing rate
                        If clsExtended.IsDBNumberNull(Me.numTB1ClosingRate.Text) > 0 Then
                            Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = clsExtended.IsDBNumberNull(Me.numTB1ClosingRate.Text)
                        End If
                    Else
                        'avr rate
                        If clsExtended.IsDBNumberNull(Me.numTB1AvrRate.Text) > 0 Then
                            Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = clsExtended.IsDBNumberNull(Me.numTB1AvrRate.Text)
                        End If
                    End If
                Else
                    Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(4).Value = Me.dgTB1.Rows(Me.dgTB1.SelectedCells(0).RowIndex).Cells(4).Value
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            ' Errors during the prefill are only shown to the user; the edit itself goes ahead.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Normalises the edited cell, then recomputes the row. Columns 2, 3, 5 and 6 get whole-number
    ''' "N0" text, so 1234.4 becomes "1,234" in a comma-grouping culture. Column 4 is formatted to
    ''' 13 decimals and passed through gf_NumBoxFormatNumber. The account description, the row's
    ''' forex figures and the debit and credit totals are then refreshed.
    ''' </summary>
    Private Sub dgTB1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellEndEdit
        With Me.dgTB1
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = _
                        clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If
                    If e.ColumnIndex = 4 Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = _
                        DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N13"))
                    End If
                End If
                pclsTrxGoodwillScheduleMain.gf_GetChartOfAccDesc(Me.dgTB1, e.ColumnIndex, False)
                pclsTrxGoodwillScheduleMain.ForexComputationTB(Me.dgTB1, e.RowIndex, Me.cboType.Text("code"), Me.numTB1TotalDebit, Me.numTB1TotalCredit)
                ' A non-zero rate gets a final gf_NumBoxFormatNumber pass after the forex
                ' computation; a zero rate is left as it stands.
                If clsExtended.IsDBNumberNull(.Item(4, e.RowIndex).Value) <> 0 Then
                    .Item(4, e.RowIndex).Value = _
                      DrateTix.clsExtend.gf_NumBoxFormatNumber(.Item(4, e.RowIndex).Value)
                End If
            End If
        End With

    End Sub

    Private Sub dgTB1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellLeave
        ' Leaving a cell runs the same formatting and recomputation, so the totals stay current
        ' even when the user moves through cells without editing.
        dgTB1_CellEndEdit(sender, e)
    End Sub

    Private Sub dgTB1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellValueChanged
        ' Every value write marks the form changed, including the formatted values written back by
        ' dgTB1_CellEndEdit.
        mblnDirty = clsData.Modified.Changed
    End Sub

    ''' <summary>
    ''' Uses the same prefill rules as dgTB1_CellBeginEdit, but reads numTB2ClosingRate and
    ''' numTB2AvrRate for the second trial balance.
    ''' </summary>
    Private Sub dgTB2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB2.CellBeginEdit
        Try
            If Me.dgTB2.SelectedCells.Count > 0 Then
                pclsTrxGoodwillScheduleMain.gf_DatagridLookupColumnTB(Me.dgTB2, Me.dgTB2.SelectedCells(0).ColumnIndex)
                If clsExtended.IsDBNumberNull(Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(4).Value) = 0 Then
                    If Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(7).Value = "BS" Then
                        'closing rate
                        If clsExtended.IsDBNumberNull(Me.numTB2ClosingRate.Text) > 0 Then
                            Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = clsExtended.IsDBNumberNull(Me.numTB2ClosingRate.Text)
                        End If
                    Else
                        'avr rate
                        If clsExtended.IsDBNumberNull(Me.numTB2AvrRate.Text) > 0 Then
                            Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = clsExtended.IsDBNumberNull(Me.numTB2AvrRate.Text)
                        End If
                    End If
                Else
                    Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(4).Value = Me.dgTB2.Rows(Me.dgTB2.SelectedCells(0).RowIndex).Cells(4).Value
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


#End Region
End Class
