' Resets and reconfigures a goodwill remeasurement gain/loss screen for the selected type code,
' and handles editing in its three journal grids. gf_refreshFrom restores the tabs held in
' colRemovedTabs and puts them back in order by Tag. It then zeroes or blanks every total and
' result box and removes the tab set that does not apply to the chosen type. The add and
' double-click handlers clear or load a record and reset mblnDirty afterwards. In each grid,
' CellBeginEdit prepares the lookup column, and CellEndEdit, which CellLeave also runs, fills
' account descriptions and recomputes totals through pclsTrxReversalJournalScheduleMain.
Imports FMergeBusiness
Imports FMergeControl
Imports MelbeTor
Imports FMergeSecurity
Imports DrateTix
Imports System.Drawing.Printing

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

#Region "Refresh Form"
    ''' <summary>
    ''' Rebuilds the form's tab layout and default field values from the type combo, so any values
    ''' from a previously shown record or type are discarded.
    ''' </summary>
    Private Sub gf_refreshFrom()

        ' Reads the "Code" column of the selected type item; an empty code means no type is
        ' chosen, and the whole tab strip is hidden.
        Dim sTypeCode As String = cboType.Text("Code")

        Select Case sTypeCode

            Case ""
                Me.TabDetails.Visible = False

            Case Else
                Me.TabDetails.Visible = True

        End Select

        'Put back in the removed tabs.
        For Each Obj As TabPage In Me.colRemovedTabs
            ' Tabs removed by an earlier refresh must come back before the type-specific removal
            ' below. Otherwise switching from one type to the other would leave both tab sets
            ' missing. Re-added tabs go to the end of the collection, which is why the sort
            ' follows.
            Me.TabDetails.Controls.Add(Obj)
        Next

        'Sort the TabPages
        Dim newIndex As Integer
        ' Each tab's Tag must hold its intended integer position within the tab count. For
        ' example, a tab tagged 2 is assigned to index 2, whatever position the re-add above gave
        ' it.
        For Each oTab As TabPage In Me.TabDetails.TabPages
            newIndex = oTab.Tag
            TabDetails.TabPages(newIndex) = oTab
        Next
        ' Once every stored tab is back in the control, the collection is emptied. Stale entries
        ' would otherwise be added a second time on the next refresh.
        TabDetails.SelectedTab = TabDetails.TabPages(0)
        Me.colRemovedTabs.Clear()

        ' All three grids are made editable again, whatever state the last loaded record left them
        ' in.
        Me.dgTB1.ReadOnly = False
        Me.dgResult1.ReadOnly = False
        Me.dgResult2.ReadOnly = False

        ' Running totals are reset to "0". The result boxes further down are set to blank instead.
        Me.numTB1TotalDebit.Text = "0"
        Me.numTB1TotalCredit.Text = "0"
        Me.numVariance.Text = "0"
        Me.numResult1TotalDebit.Text = "0"
        Me.numResult1TotalCredit.Text = "0"
        Me.numResult2TotalDebit.Text = "0"
        Me.numResult2TotalCredit.Text = "0"
        Me.numResult2ShareofResultDebit.Text = "0"
        Me.numResult2ShareofResultCredit.Text = "0"
        Me.numResult2ShareofTaxDebit.Text = "0"
        Me.numResult2ShareofTaxCredit.Text = "0"
        Me.numResult2CurYrTotalDebit.Text = "0"
        Me.numResult2CurYrTotalCredit.Text = "0"

        ' Default panel layout: account and OCI panels are shown, and the NCI percentage and
        ' profit-or-loss panels are hidden.
        Me.pnlRemeasurementGainLossAccount.Visible = True
        Me.pnlOthRemeasurementGainLossAccount.Visible = True
        Me.pnlOCIAggregateCode.Visible = True

        Me.pnlNCIPercentage.Visible = False
        Me.pnlNCIPL.Visible = False
        Me.pnlOCI.Visible = True
        Me.pnlOCINCIPercentage.Visible = False
        ' The manual NCI input option is hidden and also unchecked, so a hidden tick from an
        ' earlier record cannot carry over.
        Me.chkOCINCIManualInput.Visible = False
        Me.chkOCINCIManualInput.Checked = False

        Me.lblPercentageSub.Text = "% of Shareholding"
        Me.lblAggregateCode2.Visible = True
        Me.txtAggregateCode2.Visible = True

        Me.lblPercentageInv.Text = ""
        Me.lblPercentageInv.Visible = False
        Me.cboInvComp.Visible = False

        Me.tlbBsForm.ShowCopyButton = False

        ' Account code combos for both the main and the "Oth" tab sets are cleared.
        Me.cboOtherIncome.Text = ""
        Me.cboAccImpairment.Text = ""
        Me.cboInvestmentAssociates.Text = ""
        Me.cboShareOfResult.Text = ""
        Me.cboFairValueGainLoss.Text = ""
        Me.cboOCIAccCode.Text = ""

        Me.cboInvestmentSubsidiary.Text = ""
        Me.cboShareOfTax.Text = ""

        Me.cboOthOtherIncome.Text = ""
        Me.cboOthInvestmentAssociates.Text = ""
        Me.cboOthInvestmentSubsidiary.Text = ""

        ' Write-off, reserve and other-goodwill rows each reset their amount and tax to zero along
        ' with the account.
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
        Me.numRemainFVTPLCompBF.Text = "0"
        Me.numRemainFVTPLCompCurYear.Text = "0"
        Me.numRemainFVReserveCompLvl.Text = "0"
        Me.numRemainTotalRemeasurementCompany.Text = "0"
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainPostAcqReserveCurYr.Text = "0"
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainFVTPL.Text = "0"
        Me.numRemainTotalRemeasurementOCI.Text = "0"

        ' Recognition at company level starts ticked for both the main and the "Oth" remeasurement
        ' sections.
        Me.chkRecognisedCompLvl.Checked = True
        Me.numRecognisedCompLvl.Text = "0"
        Me.numAdjRemeasurementBeforeOCIGrp.Text = "0"

        Me.numOthFairValueRemain.Text = "0"
        Me.numOthRemainCOI.Text = "0"
        Me.numOthRemainFVTPLCompBF.Text = "0"
        Me.numOthRemainFVTPLCompCurYear.Text = "0"
        Me.numOthRemainFVReserveCompLvl.Text = "0"
        Me.numOthRemainTotalRemeasurementCompany.Text = "0"
        Me.numOthRemainTotalRemeasurementOCI.Text = "0"

        Me.chkOthRecognisedCompLvl.Checked = True
        Me.numOthRecognisedCompLvl.Text = "0"
        Me.numOthAdjRemeasurementBeforeOCIGrp.Text = "0"

        Me.numFairValueResult.Text = ""
        Me.numResultCOI.Text = ""
        Me.numResultFVTPLCompBF.Text = ""
        Me.numResultFVTPLCompCurYear.Text = ""
        Me.numResultFVReserveCompLvl.Text = ""
        Me.numResultTotalRemeasurementCompany.Text = ""
        Me.numResultPostAcqReserve.Text = ""
        Me.numResultPostAcqReserveCurYr.Text = ""
        Me.numResultImpairmentGoodwill.Text = ""
        Me.numResultFVTPL.Text = ""
        Me.numResultOtherCI.Text = ""
        Me.numResultRemeasurementShareHeldPriorSubsi.Text = ""

        Me.numOthFairValueResult.Text = ""
        Me.numOthResultCOI.Text = ""
        Me.numOthResultFVTPLCompBF.Text = ""
        Me.numOthResultFVTPLCompCurYear.Text = ""
        Me.numOthResultFVReserveCompLvl.Text = ""
        Me.numOthResultTotalRemeasurementCompany.Text = ""
        Me.numOthResultOtherCI.Text = ""
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Text = ""

        Me.cboMI_PL.Text = ""

        ' After this, the investment company label and combo end up visible with this caption for
        ' every type code.
        Me.lblPercentageInv.Text = "Investment Company"
        Me.lblPercentageInv.Visible = True
        Me.cboInvComp.Visible = True

        ' A second pass over the same code picks which tab set stays. A non-empty code matching
        ' neither case keeps every tab. An empty code also keeps them, but the strip was hidden
        ' above.
        Select Case sTypeCode

            ' Pre-subsidiary type: the main tabs get their captions, and the three "Oth" tabs are
            ' moved into colRemovedTabs so the next refresh can restore them.
            Case "W_ReMeasurementGainLossPreSubsi"
                Me.TabDetails.TabPages("TabTB1").Text = "Journal Data"
                Me.TabDetails.TabPages("TabResult1").Text = "Previous Yr Result"
                Me.TabDetails.TabPages("TabResult2").Text = "Current Yr Result"
                Me.TabDetails.TabPages("TabPreSubsi").Text = "Remeasurement Gain/(Loss) before OCI"
                Me.TabDetails.TabPages("TabGainResult").Text = "Result"

                For Each depTab As TabPage In Me.TabDetails.TabPages
                    If depTab.Name = "TabOthAccountCode" Or depTab.Name = "TabOthPreSubsi" Or depTab.Name = "TabOthGainResult" Then
                        colRemovedTabs.Add(depTab)
                        Me.TabDetails.Controls.Remove(depTab)
                    End If
                Next

                ' Each of the three grids is handed to gf_IntializeResult1_Result2 with the
                ' "JournalResult" argument and no second argument. Only this type does so.
                pclsTrxReversalJournalScheduleMain.gf_IntializeResult1_Result2(dgTB1, Nothing, "JournalResult")
                pclsTrxReversalJournalScheduleMain.gf_IntializeResult1_Result2(dgResult1, Nothing, "JournalResult")
                pclsTrxReversalJournalScheduleMain.gf_IntializeResult1_Result2(dgResult2, Nothing, "JournalResult")

            ' Other-investment type: the "Oth" tabs are renamed, and the journal, result,
            ' pre-subsidiary, gain result and account code tabs are removed and kept for
            ' restoring.
            Case "W_ReMeasureGainLossOthInvPreSubsi"
                Me.TabDetails.TabPages("TabOthPreSubsi").Text = "Remeasurement Gain/(Loss) before OCI"
                Me.TabDetails.TabPages("TabOthGainResult").Text = "Result"

                For Each depTab As TabPage In Me.TabDetails.TabPages
                    If depTab.Name = "TabTB1" Or depTab.Name = "TabResult1" Or depTab.Name = "TabResult2" Or depTab.Name = "TabPreSubsi" Or depTab.Name = "TabGainResult" Or depTab.Name = "TabAccountCode" Then
                        colRemovedTabs.Add(depTab)
                        Me.TabDetails.Controls.Remove(depTab)
                    End If
                Next

        End Select

    End Sub
#End Region

#Region "Clear Form"
    ''' <summary>
    ''' Clears the header inputs. The shareholding percentage combo is enabled only while the entity
    ''' combo has non-blank text. sFinGoodwillCode is set to 0, replacing any code loaded by the
    ''' double-click handler.
    ''' </summary>
    Private Sub ClearForm()
        Me.cboPerentageShareHolding.Text = ""
        Me.txtRemarks.Text = ""
        Me.txtAggregateCode2.Text = ""
        Me.txtOCIAggregateCode.Text = ""
        If cboEntity.Text.Trim <> "" Then
            Me.cboPerentageShareHolding.Enabled = True
        Else
            Me.cboPerentageShareHolding.Enabled = False
        End If
        sFinGoodwillCode = 0
        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub
#End Region

#Region "When Add Button is Clicked"
    ''' <summary>
    ''' Order matters: the shared gf_ClearForm runs first, then the local ClearForm, then the combos
    ''' and summary grid are initialised. The dirty flag is reset last, so any change flags raised
    ''' while clearing are overwritten.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxGoodwillScheduleMain
            .gf_ClearForm(Me)
            ClearForm()
            .gf_IntializeRemeasurementGainLossForm(dgvSummary, cboEntity, cboType, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL, _
                                              cboOtherIncome, cboAccImpairment, cboInvestmentAssociates, cboFairValueGainLoss, cboShareOfResult, cboInvComp, cboOCIAccCode, cboInvestmentSubsidiary, _
                                              cboShareOfTax, cboOthOtherIncome, cboOthInvestmentAssociates, cboOthInvestmentSubsidiary)
        End With
        mblnDirty = Modified.No
        Me.tabInfomation.SelectTab("tabpDetails")
    End Sub
#End Region

#Region "On Double Click To Edit"
    ''' <summary>
    ''' With no summary rows there is nothing to load. Otherwise the current row's Fin_GoodwillCode
    ''' is stored in sFinGoodwillCode before RetrieveFormData is called.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        Else
            sFinGoodwillCode = CType(dgvSummary.dgvData.CurrentRow.Cells("Fin_GoodwillCode").Value, Integer)
            RetrieveFormData()
            tabInfomation.SelectTab("tabpDetails")
            iDeleteDirty = 1
            ' The flag is reset after loading, so filling the controls from the stored record does
            ' not leave the form marked as modified.
            mblnDirty = Modified.No

        End If
    End Sub
#End Region

#Region "TB1 Datagrid Cell Begin Edit"

    ''' <summary>
    ''' Prepares the lookup for the first selected cell's column, passing the date picker. With no
    ''' selected cell the edit is cancelled. An exception is only shown in a message box and does
    ''' not cancel the edit.
    ''' </summary>
    Private Sub dgTB1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgTB1.CellBeginEdit
        Try
            If dgTB1.SelectedCells.Count > 0 Then
                pclsTrxReversalJournalScheduleMain.gf_DatagridLookupColumnTB(dgTB1, dgTB1.SelectedCells(0).ColumnIndex, dtpDate)
            Else
                e.Cancel = True
            End If
        Catch vErr As Exception
            MsgBox(vErr.Message)
        End Try
    End Sub

#End Region

#Region "TB1 Datagrid Cell End Edit"

    ''' <summary>
    ''' Runs on end of edit and also on cell leave, so descriptions and totals are redone even when
    ''' a cell was only visited.
    ''' </summary>
    Private Sub dgTB1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellEndEdit

        With dgTB1

            If .SelectedCells.Count > 0 Then

                .SelectedCells(0).ErrorText = ""
                Dim vAmt As Double

                ' Header cells (row -1) skip amount formatting, but the description and total
                ' steps below still run with that row index.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("Debit").Index Or e.ColumnIndex = .Columns("Credit").Index Then
                        ' Debit and Credit cells are rewritten as "N0" text. For example, 1234.6
                        ' becomes "1,235": rounded to whole units, with group separators.
                        vAmt = IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = vAmt.ToString("N0")
                    End If
                End If

                pclsTrxReversalJournalScheduleMain.gf_GetChartOfAccDesc(dgTB1, e.ColumnIndex, "Data")
                ' Recomputes the grid with the type code and refreshes the debit and credit total
                ' boxes and the variance box.
                pclsTrxReversalJournalScheduleMain.ForexComputationTB(dgTB1, e.RowIndex, cboType.Text("code"), numTB1TotalDebit, numTB1TotalCredit, numVariance)

            End If

        End With

    End Sub

#End Region

#Region "TB1 Datagrid Cell Leave"

    ''' <summary>
    ''' Leaving a cell reruns the full end-edit logic, so formatting and totals stay current without
    ''' a committed edit.
    ''' </summary>
    Private Sub dgTB1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellLeave
        dgTB1_CellEndEdit(sender, e)
    End Sub

#End Region

#Region "dgTB1 Cell Value Changed"
    ''' <summary>
    ''' Any value change marks the form modified. This can include a Debit or Credit amount
    ''' rewritten in "N0" form by dgTB1_CellEndEdit.
    ''' </summary>
    Private Sub dgTB1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTB1.CellValueChanged
        mblnDirty = Modified.Yes
    End Sub
#End Region

#Region "PrevYr datagrid Cell Begin Edit"

    ''' <summary>
    ''' Same as the journal grid, except the lookup is built from the type combo instead of the date
    ''' picker.
    ''' </summary>
    Private Sub dgResult1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult1.CellBeginEdit
        Try
            If dgResult1.SelectedCells.Count > 0 Then
                pclsTrxReversalJournalScheduleMain.gf_DatagridLookupColumnResult(dgResult1, dgResult1.SelectedCells(0).ColumnIndex, cboType)
            Else
                e.Cancel = True
            End If
        Catch vErr As Exception
            MsgBox(vErr.Message)
        End Try
    End Sub

#End Region

#Region "PrevYr datagrid Cell End Edit"

    ''' <summary>
    ''' Unlike the journal grid, amounts are not reformatted here. Descriptions use "Result" mode,
    ''' and ForexComputationResult gets the type combo and True, with no total boxes passed.
    ''' </summary>
    Private Sub dgResult1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellEndEdit
        Dim clsData As clsTrxReversalJournalScheduleMain

        With dgResult1

            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                clsData = pclsTrxReversalJournalScheduleMain
                clsData.gf_GetChartOfAccDesc(dgResult1, e.ColumnIndex, "Result")
                clsData.ForexComputationResult(dgResult1, e.RowIndex, cboType, True)
            End If
        End With
    End Sub

#End Region

#Region "PrevYr datagrid Cell Leave"

    ''' <summary>
    ''' Reruns the end-edit logic whenever a previous-year cell loses focus.
    ''' </summary>
    Private Sub dgResult1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult1.CellLeave
        dgResult1_CellEndEdit(sender, e)
    End Sub

#End Region

#Region "Result2"
#Region "CurrentYr datagrid Cell Begin Edit"

    ''' <summary>
    ''' Mirrors the previous-year grid: the lookup is built from the type combo, and the edit is
    ''' cancelled when no cell is selected.
    ''' </summary>
    Private Sub dgResult2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResult2.CellBeginEdit
        Try
            If dgResult2.SelectedCells.Count > 0 Then
                pclsTrxReversalJournalScheduleMain.gf_DatagridLookupColumnResult(dgResult2, dgResult2.SelectedCells(0).ColumnIndex, cboType)
            Else
                e.Cancel = True
            End If
        Catch vErr As Exception
            MsgBox(vErr.Message)
        End Try
    End Sub

#End Region

#Region "CurrentYr datagrid Cell End Edit"

    ''' <summary>
    ''' Uses the same description and computation calls as dgResult1, including the True argument,
    ''' so both result grids are recomputed the same way.
    ''' </summary>
    Private Sub dgResult2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult2.CellEndEdit
        Dim clsData As clsTrxReversalJournalScheduleMain

        With dgResult2

            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                clsData = pclsTrxReversalJournalScheduleMain
                clsData.gf_GetChartOfAccDesc(dgResult2, e.ColumnIndex, "Result")
                clsData.ForexComputationResult(dgResult2, e.RowIndex, cboType, True)
            End If
        End With
    End Sub

#End Region

#Region "CurrentYr datagrid Cell Leave"

    ''' <summary>
    ''' Reruns the end-edit logic whenever a current-year cell loses focus.
    ''' </summary>
    Private Sub dgResult2_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResult2.CellLeave
        dgResult2_CellEndEdit(sender, e)
    End Sub

#End Region
#End Region

End Class
