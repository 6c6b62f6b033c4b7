' Keeps the form's grids and number boxes in step as the user edits them. Before an edit begins,
' dgAcquisitionII and dgDisposalII set up a lookup for the selected column. After an edit ends,
' they refresh the account lookups, and CellLeave runs the same end-edit code again. Ticking
' column 5 of dgAcquisitionI reloads dgAcquisitionII and sets the rate boxes from its rows.
' numAcqClosingRate then drives the Rate, Debit and Credit of every dgAcquisitionII row. The check
' boxes tick or clear a flag column across a grid and total the ticked rows into number boxes, or
' lock and unlock the OCI/NCI inputs and recompute them.
Partial Public Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the lookup for the first selected cell's column, passing the entity and group
    ''' combos. With no selected cell the edit is cancelled. If the lookup raises an error, its text
    ''' is shown and the handler exits without setting e.Cancel, so the edit goes ahead.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        On Error GoTo errHandler
        If dgAcquisitionII.SelectedCells.Count > 0 Then
            With Me
                Call pclsJournal.gf_DatagridLookupColumn(.dgAcquisitionII, .dgAcquisitionII.SelectedCells(0).ColumnIndex, .cboEntity, .cboGroup)
            End With
        Else
            e.Cancel = True
        End If
CleanUp:
        Exit Sub
errHandler:
        MsgBox(Err.Description)
        Resume CleanUp
    End Sub

    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        If dgAcquisitionII.SelectedCells.Count > 0 Then

            dgAcquisitionII.SelectedCells(0).ErrorText = ""
            If e.RowIndex > -1 Then
                ' Only columns 2 and 3 are normalised. The value is read through IsDBNumberNull
                ' and written back with "N0", which gives thousands grouping and no decimals, e.g.
                ' 1234.6 becomes "1,235" under a comma-grouping culture.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    Dim numVal As Double
                    With dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex)
                        numVal = clsExtended.IsDBNumberNull(dgAcquisitionII.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Value = numVal.ToString("N0")
                    End With
                End If
            End If

            ' The account description and type lookups run for whichever column was edited, not
            ' just the numeric ones.
            Call pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            Call pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)

            ' Column 4 of the edited row is reset to the current closing rate before
            ' gf_CalculateDataGrid runs, so the recalculation reads the rate now in
            ' numAcqClosingRate.
            dgAcquisitionII.Item(4, e.RowIndex).Value = clsExtended.IsDBNumberNull(numAcqClosingRate.Text)
            pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)

        End If
    End Sub

    ''' <summary>
    ''' Leaving any cell runs the whole end-edit routine with the same event data. Formatting, the
    ''' column 4 reset and the recalculation therefore also happen when the user only moves focus
    ''' without editing.
    ''' </summary>
    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        Call dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Same begin-edit setup as the acquisition grid, applied to dgDisposalII with the same entity
    ''' and group combos.
    ''' </summary>
    Private Sub dgDisposalII_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgDisposalII.CellBeginEdit
        On Error GoTo errHandler
        If dgDisposalII.SelectedCells.Count > 0 Then
            With Me
                Call pclsJournal.gf_DatagridLookupColumn(.dgDisposalII, .dgDisposalII.SelectedCells(0).ColumnIndex, .cboEntity, .cboGroup)
            End With
        Else
            e.Cancel = True
        End If
CleanUp:
        Exit Sub
errHandler:
        MsgBox(Err.Description)
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' For the disposal grid the end-edit step only clears the error text and refreshes the account
    ''' description and type. No number formatting or grid recalculation happens here. Any error
    ''' ends the handler without a message.
    ''' </summary>
    Private Sub dgDisposalII_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposalII.CellEndEdit
        On Error GoTo errHandler
        If dgDisposalII.SelectedCells.Count > 0 Then

            dgDisposalII.SelectedCells(0).ErrorText = ""
            Call pclsJournal.gf_GetChartOfAccDesc(dgDisposalII, e.ColumnIndex, True)
            Call pclsJournal.gf_GetChartOfAccType(dgDisposalII, e.ColumnIndex, True)

        End If
CleanUp:
        Exit Sub
errHandler:
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' Moving focus out of a disposal cell repeats the end-edit refresh.
    ''' </summary>
    Private Sub dgDisposalII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposalII.CellLeave
        Call dgDisposalII_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Acts only when column 5 of the validated row is ticked and dgAcquisitionII already holds
    ''' rows. It then reloads that grid for the row's Trx_Date, PreAcqType and EntityHistoryCode.
    ''' </summary>
    Private Sub dgAcquisitionI_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionI.CellValidated
        Try
            '---- FOR CHECKBOX SELECT ---

            Select Case e.ColumnIndex
                Case 5
                    If CType(Me.dgAcquisitionI.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Boolean) = True Then
                        If Me.dgAcquisitionII.Rows.Count > 0 Then
                            ' A temporary DateTimePicker carries the transaction date into
                            ' gf_WizardAcqInitialize. It is disposed once the reloaded rows have
                            ' been read.
                            Dim dtpDate As New System.Windows.Forms.DateTimePicker

                            Dim strPreAcqType As String = ""
                            dtpDate.Value = CDate(Me.dgAcquisitionI.Rows(e.RowIndex).Cells("Trx_Date").Value)
                            strPreAcqType = CStr(Me.dgAcquisitionI.Rows(e.RowIndex).Cells("PreAcqType").Value)

                            Dim strHistoCode As String = CStr(Me.dgAcquisitionI.Rows(e.RowIndex).Cells("EntityHistoryCode").Value)

                            pclsWProcessOBTB.gf_WizardAcqInitialize(Me.dgAcquisitionII, Me.cboEntity, dtpDate, strPreAcqType, _
                            0, "", _
                            strHistoCode)
                            ' The first BS row with a positive Rate supplies the closing rate.
                            ' Setting numAcqClosingRate.Text raises its TextChanged handler, which
                            ' copies the value into numAcqAvrRate and rewrites Rate, Debit and
                            ' Credit on every row before the PL loop below reads Rate.
                            With Me.dgAcquisitionII
                                If .Rows.Count > 0 Then
                                    For irow As Integer = 0 To .Rows.Count - 1
                                        With .Rows(irow)
                                            If .Cells("Type").Value = "BS" Then
                                                If clsExtended.IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                                    Me.numAcqClosingRate.Text() = CStr(.Cells("Rate").Value)
                                                    clsExtend.gf_NumBoxFormatNumber(Me.numAcqClosingRate, Me.numAcqClosingRate.DecimalPoint, True)
                                                    Exit For
                                                End If
                                            End If
                                        End With
                                    Next irow

                                    ' The average rate comes from the first PL row whose
                                    ' COA_LevelOne_Code is above 59 and whose Rate is positive. If
                                    ' no row qualifies, the average box keeps what the
                                    ' closing-rate change copied into it.
                                    For irow As Integer = 0 To .Rows.Count - 1
                                        With .Rows(irow)
                                            If .Cells("Type").Value = "PL" Then
                                                If .Cells("COA_LevelOne_Code").Value > 59 Then
                                                    If clsExtended.IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                                        Me.numAcqAvrRate.Text() = CStr(.Cells("Rate").Value)
                                                        ' The text is formatted with as many decimals as the
                                                        ' box's DecimalPoint, e.g. DecimalPoint 4 builds
                                                        ' "N4", so 3.25 becomes "3.2500".
                                                        Me.numAcqAvrRate.Text = (CDbl(Me.numAcqAvrRate.Text)).ToString("N" & numAcqAvrRate.DecimalPoint)
                                                        clsExtend.gf_NumBoxFormatNumber(Me.numAcqAvrRate, Me.numAcqAvrRate.DecimalPoint, True)
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        End With
                                    Next irow
                                End If
                            End With
                            ' After the reload, Rate, Debit and Credit can no longer be typed in
                            ' the grid. They change only through numAcqClosingRate_TextChanged.
                            With Me.dgAcquisitionII
                                .Columns("Rate").ReadOnly = True
                                .Columns("Debit").ReadOnly = True
                                .Columns("Credit").ReadOnly = True
                            End With
                            dtpDate.Dispose()
                        End If
                    End If
            End Select
CleanUp:
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both totals are zeroed first. When checked, column 10 is ticked on every dgSubsidiary row
    ''' and ForexInvestmentCost and NoOfSharePurchased are summed, e.g. costs 1000 and 2500 give
    ''' 3500. When unchecked, every row is unticked and the totals stay 0.
    ''' </summary>
    Private Sub chkSubsiCostCheckCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubsiCostCheck.CheckedChanged
        numSubsiSharePurchase.Text = 0
        numTotalCOIShareAcq.Text = 0

        With Me.dgSubsidiary
            If chkSubsiCostCheck.Checked = True Then
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(10).Value = True
                    ' The running total lives in the box's text and is parsed back with CDbl on
                    ' each pass. A blank or non-numeric cell therefore throws here.
                    numTotalCOIShareAcq.Text = CDbl(numTotalCOIShareAcq.Text) + CDbl(.Rows(i).Cells("ForexInvestmentCost").Value)
                    numSubsiSharePurchase.Text = CDbl(numSubsiSharePurchase.Text) + CDbl(.Rows(i).Cells("NoOfSharePurchased").Value)

                Next
                ' Formatting is applied once, after both sums are complete.
                numSubsiSharePurchase.Text() = clsExtended.FormatNumber(numSubsiSharePurchase.Text, False)
                numTotalCOIShareAcq.Text() = clsExtended.FormatNumber(numTotalCOIShareAcq.Text, False)
            Else
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(10).Value = False
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Works like the subsidiary select-all but on dgInvestment. It also keeps a third total,
    ''' EntityAssociateCost, in numCost.
    ''' </summary>
    Private Sub chkCostCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCostCheck.CheckedChanged
        numCost.Text() = 0
        numInvestmentCost.Text() = 0
        numSharePurchase.Text() = 0

        With Me.dgInvestment
            If chkCostCheck.Checked = True Then
                For i As Integer = 0 To .RowCount - 1

                    .Rows(i).Cells(10).Value = True
                    numCost.Text() = CDbl(numCost.Text) + CDbl(.Rows(i).Cells("EntityAssociateCost").Value)
                    numInvestmentCost.Text() = CDbl(numInvestmentCost.Text) + CDbl(.Rows(i).Cells("ForexInvestmentCost").Value)
                    numSharePurchase.Text() = CDbl(numSharePurchase.Text) + CDbl(.Rows(i).Cells("NoOfSharePurchased").Value)
                Next

                numCost.Text() = clsExtended.FormatNumber(numCost.Text, False)
                numInvestmentCost.Text() = clsExtended.FormatNumber(numInvestmentCost.Text, False)
                numSharePurchase.Text() = clsExtended.FormatNumber(numSharePurchase.Text, False)
            Else
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(10).Value = False
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticks or clears column 5 of dgShareholding and sums TotalShareIssued into numShareholding,
    ''' starting from 0.
    ''' </summary>
    Private Sub chkShareCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShareCheck.CheckedChanged
        numShareholding.Text() = 0

        With Me.dgShareholding
            If chkShareCheck.Checked = True Then
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(5).Value = True
                    numShareholding.Text() = CDbl(numShareholding.Text) + CDbl(.Rows(i).Cells("TotalShareIssued").Value)
                    ' The running total is formatted on every pass, and the next iteration parses
                    ' that formatted text back with CDbl.
                    numShareholding.Text() = clsExtended.FormatNumber(numShareholding.Text, False)
                Next
            Else
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(5).Value = False
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clearing manual input locks the three NCI boxes and recomputes each through its compute
    ''' routine, called with Nothing for both arguments. Ticking it only unlocks the boxes and
    ''' leaves their current values for manual entry.
    ''' </summary>
    Private Sub chkOCINCIManualInput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOCINCIManualInput.CheckedChanged
        If chkOCINCIManualInput.Checked = False Then
            numWriteOffNCI.ReadOnly = True
            numReserveNCI.ReadOnly = True
            numOtherGoodwillNCI.ReadOnly = True

            Call pf_ComputeWriteOffOCINCIAmtTextChanged(Nothing, Nothing)
            Call pf_ComputeReserveOCINCIAmtTextChanged(Nothing, Nothing)
            Call pf_ComputeOtherGoodwillOCINCIAmtTextChanged(Nothing, Nothing)
        Else
            numWriteOffNCI.ReadOnly = False
            numReserveNCI.ReadOnly = False
            numOtherGoodwillNCI.ReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing overwrite locks the OCI percentage and re-initialises it from the subsidiary shares
    ''' purchased and numShareholding. The three OCI/NCI amount routines then run after the
    ''' percentage is reset. Ticking overwrite only unlocks the percentage box.
    ''' </summary>
    Private Sub chkOverwrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverwrite.CheckedChanged
        If chkOverwrite.Checked = False Then
            numOCIPercentage.ReadOnly = True

            Call pclsWDisposalGainLoss.gf_InitializeOCIPercentage(clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text), Me.numShareholding, Me.numOCIPercentage)

            Call pf_ComputeWriteOffOCINCIAmtTextChanged(Nothing, Nothing)
            Call pf_ComputeReserveOCINCIAmtTextChanged(Nothing, Nothing)
            Call pf_ComputeOtherGoodwillOCINCIAmtTextChanged(Nothing, Nothing)
        Else
            numOCIPercentage.ReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' Each Validated handler reads the box through IsDBNumberNull and rewrites it with
    ''' clsExtended.FormatNumber(…, False), so the text is normalised every time focus leaves the
    ''' box.
    ''' </summary>
    Private Sub numCost_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCost.Validated
        numCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numCost.Text), False)
    End Sub

    Private Sub numInvestmentCost_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numInvestmentCost.Validated
        numInvestmentCost.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numInvestmentCost.Text), False)
    End Sub

    Private Sub numSubsiSharePurchase_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numSubsiSharePurchase.Validated
        numSubsiSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text), False)
    End Sub

    Private Sub numSharePurchase_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numSharePurchase.Validated
        numSharePurchase.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numSharePurchase.Text), False)
    End Sub

    Private Sub numShareholding_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numShareholding.Validated
        ' Unlike the other boxes, numShareholding is reformatted only when its value is above
        ' zero. Zero or blank input is left as typed.
        If clsExtended.IsDBNumberNull(numShareholding.Text) > 0 Then
            numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text, False)
        End If
    End Sub

    ''' <summary>
    ''' Fires on every change to the closing rate, keystrokes included. The text is copied into
    ''' numAcqAvrRate, and each dgAcquisitionII row gets Rate = closing rate, Debit = Forex_Debit ×
    ''' Rate and Credit = Forex_Credit × Rate, formatted with no decimals. For example, Forex_Debit
    ''' 1,500 at rate 3.2 gives "4,800".
    ''' </summary>
    Private Sub numAcqClosingRate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAcqClosingRate.TextChanged
        Me.numAcqAvrRate.Text = Me.numAcqClosingRate.Text
        With Me.dgAcquisitionII
            If .Rows.Count > 0 Then
                For i As Integer = 0 To .Rows.Count - 1
                    With .Rows(i)
                        .Cells("Rate").Value = clsExtended.IsDBNumberNull(Me.numAcqClosingRate.Text)
                        .Cells("Debit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Debit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)
                        .Cells("Credit").Value = FormatNumber(clsExtended.IsDBNumberNull(.Cells("Forex_Credit").Value) * clsExtended.IsDBNumberNull(.Cells("Rate").Value), 0)
                    End With
                Next
            End If
        End With
    End Sub

End Class
