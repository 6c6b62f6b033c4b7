' Runs the load and grid-editing side of the piecemeal disposal gain/loss form. On load it fills
' the lookups and the date, makes the disposal grid read-only and closes the form when the user
' group may not view it. Lookup grids hide their key columns once bound, choosing an entity fills
' four rate boxes, and choosing a period moves the date. Ticking rows in the investment and
' shareholding grids rebuilds their totals. Ending an edit in a goodwill grid looks up the
' account's description and type, and the acquisition grid is also recalculated at the acquisition
' closing rate. Ticking a historical acquisition row reloads that grid and takes its rates from
' the reloaded rows.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsJournalEntry
Imports FMergeBusiness.clsPeriod


Partial Public Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

#Region " Local Variable "
#End Region

#Region " Screen "

    ''' <summary>
    ''' All lookups, the date and the fixed aggregate text are set up before the permission check
    ''' runs, so a form that then closes has already done that work.
    ''' </summary>
    Private Sub W_DisposalGainLoss_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lobjResult As Boolean

        ' The same initializer runs twice, once for the group/period pair and once for the
        ' entity/goodwill pair, with different slots passed as Nothing.
        Call pclsWPiecemealDisposalGainLoss.gf_IntializeForm(cboGroup, Nothing, cboPeriod, Nothing, lblPeriod)
        Call pclsWPiecemealDisposalGainLoss.gf_IntializeForm(cboEntity, cboOtherGoodwill, Nothing, Nothing, True)
        Call pclsWPiecemealDisposalGainLoss.gf_IntializeLookUp(cboOtherIncome, cboInvestmentSubsi)
        Call pclsJournal.gf_RetrieveRecord(dtpDate)
        ' Making the grid read-only stops users from editing disposal rows directly once the form
        ' opens.
        dgDisposalII.ReadOnly = True
        txtAggregateCode2.Text = "PM Disp of Subsi - Gain/Loss on Disposal"
        lobjResult = gf_ValidateAllowViewForm("GrpRestructuring", UserGroupId, False)
        ' Close is called from inside Load, so a user whose group fails the "GrpRestructuring"
        ' check never gets to use the form.
        If lobjResult = False Then Me.Close()

    End Sub

    ''' <summary>
    ''' Columns are looked up by name, so the bound data must contain every column named here. A
    ''' missing name gives Nothing and the property set then throws.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        Dim dgv As DataGridView = cboGroup.frmLookUpDGV.dgvLookUp

        dgv.Columns("Imediate_Holding_Company_Code").Visible = False
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Investing Name"
        dgv.Columns("Description").Width = 105

        ' Clearing the local reference does not free the grid, which still belongs to the lookup
        ' control.
        dgv = Nothing
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgv As DataGridView = cboEntity.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Entity Name"
        dgv.Columns("Description").Width = 105

        dgv = Nothing
    End Sub

    ''' <summary>
    ''' The column layout follows pgTransactionYearType. "Year" shows FiscalYear and "Quarter"
    ''' retitles Fin_Quater_Code, and any other value, including an empty one, gets the period
    ''' layout with RowNo hidden.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp

        If pclsWPiecemealDisposalGainLoss.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsWPiecemealDisposalGainLoss.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If


        dgv = Nothing
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The transaction date follows the end date of the chosen period. With no period chosen,
        ' the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' CInt throws on a non-numeric code, and nothing here catches it, so the exception leaves
        ' the Validating handler.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any change to the entity text clears the group, so the group has to be picked again for
        ' the new entity.
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' Each call fills a rate box with its code and description box, using the entity and the
    ''' period selected at this moment. Acquisition and disposal boxes start with the same closing
    ''' and average values. dgAcquisitionI_CellValidated can later replace the two acquisition
    ''' rates.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        Call clsExtended.gf_RetrieveCurrency(cboEntity, numAcqClosingRate, numAcqClosingCode, numAcqClosingDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, numAcqAvrRate, numAcqAvrCode, numAcqAvrDesc, cboPeriod, "Average")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, numDispClosingRate, numDispClosingCode, numDispClosingDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, numDispAvrRate, numDispAvrCode, numDispAvrDesc, cboPeriod, "Average")
    End Sub

    ''' <summary>
    ''' One handler serves the three account lookups. DirectCast throws if sender is not an
    ''' FMerge_LookUpDGV, which holds for the three controls wired here.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherIncome.DataCompleteBinding, cboOtherGoodwill.DataCompleteBinding, cboInvestmentSubsi.DataCompleteBinding
        Dim lcboMain As DrateTix.FMerge_LookUpDGV = DirectCast(sender, DrateTix.FMerge_LookUpDGV)
        Dim dgv As DataGridView = lcboMain.dgvLookUp

        dgv.Columns("Fin_COA_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("COA_Code").HeaderText = "Account Code"
        dgv.Columns("COA_Code").Width = 105

        dgv = Nothing
    End Sub

#End Region

#Region " DataGridView ( Piecemeal Investment Consolidation )"

    ''' <summary>
    ''' Validating any cell in tick column 10 resets all three totals to 0 and rebuilds them over
    ''' every row. For example, ticked rows with EntityAssociateCost 1000 and 2500 give numCost
    ''' 3500. An untouched new row has a Nothing tick, which CBool reads as False. A ticked row with
    ''' a DBNull amount makes CDbl throw.
    ''' </summary>
    Private Sub dgInvestment_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInvestment.CellValidated

        Select Case e.ColumnIndex
            Case 10
                numCost.Text = 0
                numInvestmentCost.Text = 0
                numSharePurchase.Text = 0
                For n As Integer = 0 To dgInvestment.RowCount - 1
                    If CBool(dgInvestment.Rows(n).Cells(10).Value) = True Then
                        numCost.Text = CDbl(numCost.Text) + CDbl(dgInvestment.Rows(n).Cells("EntityAssociateCost").Value)
                        numInvestmentCost.Text = CDbl(numInvestmentCost.Text) + CDbl(dgInvestment.Rows(n).Cells("ForexInvestmentCost").Value)
                        numSharePurchase.Text = CDbl(numSharePurchase.Text) + CDbl(dgInvestment.Rows(n).Cells("NoOfSharePurchased").Value)
                    End If
                Next n
                ' Formatting is applied once, after every row has been summed.
                numCost.Text = clsExtended.FormatNumber(numCost.Text)
                numInvestmentCost.Text = clsExtended.FormatNumber(numInvestmentCost.Text)
                numSharePurchase.Text = clsExtended.FormatNumber(numSharePurchase.Text)
        End Select

    End Sub

#End Region

#Region " DataGridView ( Piecemeal Shareholding Consolidation )"

    ''' <summary>
    ''' Column 5 is the tick column. Unlike the investment totals, the running sum is formatted
    ''' inside the loop, so each CDbl reads back formatted text. If no row is ticked, the box keeps
    ''' the plain "0".
    ''' </summary>
    Private Sub dgShareholding_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgShareholding.CellValidated

        Select Case e.ColumnIndex
            Case 5
                numShareholding.Text = 0
                For n As Integer = 0 To dgShareholding.RowCount - 1
                    If CBool(dgShareholding.Rows(n).Cells(5).Value) = True Then
                        numShareholding.Text = CDbl(numShareholding.Text) + CDbl(dgShareholding.Rows(n).Cells("TotalShareIssued").Value)
                        numShareholding.Text = clsExtended.FormatNumber(numShareholding.Text)
                    End If
                Next n
        End Select

    End Sub

#End Region

#Region " DataGridView (Piecemeal Acquisition Goodwill)"

    ''' <summary>
    ''' The lookup is set up for the column of the first selected cell, not for e.ColumnIndex. With
    ''' no cell selected, the edit is cancelled. If the setup throws, the message is shown but the
    ''' edit goes ahead.
    ''' </summary>
    Private Sub dgAcquisitionII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgAcquisitionII.CellBeginEdit
        Try
            If dgAcquisitionII.SelectedCells.Count > 0 Then
                Call pclsJournal.gf_DatagridLookupColumn(dgAcquisitionII, dgAcquisitionII.SelectedCells.Item(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' For a data row, columns 2 and 3 are rewritten as whole numbers with group separators, so
    ''' 1234.6 becomes "1,235" under en-US settings. The account lookups then run for the edited
    ''' column whatever its index.
    ''' </summary>
    Private Sub dgAcquisitionII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellEndEdit
        Dim dblTotal As Double

        If dgAcquisitionII.SelectedCells.Count > 0 Then
            dgAcquisitionII.SelectedCells.Item(0).ErrorText = ""

            If e.RowIndex > -1 Then
                If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                    With dgAcquisitionII.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                        ' The value read back from the cell is converted to a Double before it is
                        ' written back as N0 text.
                        dblTotal = IsDBNumberNull(dgAcquisitionII.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
                        .Value = dblTotal.ToString("N0")
                    End With
                End If
            End If
            Call pclsJournal.gf_GetChartOfAccDesc(dgAcquisitionII, e.ColumnIndex, True)
            Call pclsJournal.gf_GetChartOfAccType(dgAcquisitionII, e.ColumnIndex, True)

            ' Column 4 of the edited row takes the current acquisition closing rate before
            ' gf_CalculateDataGrid runs, so the totals use the rate now shown in
            ' numAcqClosingRate.
            dgAcquisitionII.Item(4, e.RowIndex).Value = IsDBNumberNull(numAcqClosingRate.Text)
            ' The recalculation always runs after the rate reset, so every edit recomputes the
            ' grid from the newly written rate.
            Call pclsWPiecemealAcquisitionGoodwill.gf_CalculateDataGrid(dgAcquisitionII)
        End If
    End Sub

    Private Sub dgAcquisitionII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionII.CellLeave
        ' Leaving a cell runs the whole end-edit path even when nothing was edited, so formatting,
        ' lookups, the rate reset and the recalculation can run twice for one edited cell.
        dgAcquisitionII_CellEndEdit(sender, e)
    End Sub

#End Region

#Region "Piecemeal Disposal Goodwill"

    Private Sub dgDisposalII_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgDisposalII.CellBeginEdit
        Try
            If dgDisposalII.SelectedCells.Count > 0 Then
                ' This mirrors the acquisition grid: the lookup is set up for the first selected
                ' cell's column, and with nothing selected the edit is cancelled.
                Call pclsJournal.gf_DatagridLookupColumn(dgDisposalII, dgDisposalII.SelectedCells.Item(0).ColumnIndex, cboEntity, cboGroup)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgDisposalII_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposalII.CellEndEdit
        ' Only the account description and type are refreshed here, with no number formatting,
        ' rate reset or recalculation. Any exception is discarded without a message.
        Try
            If dgDisposalII.SelectedCells.Count > 0 Then
                dgDisposalII.SelectedCells.Item(0).ErrorText = ""
                Call pclsJournal.gf_GetChartOfAccDesc(dgDisposalII, e.ColumnIndex, True)
                Call pclsJournal.gf_GetChartOfAccType(dgDisposalII, e.ColumnIndex, True)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dgDisposalII_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDisposalII.CellLeave
        ' Leaving a disposal cell repeats the end-edit lookups, as in the acquisition grid.
        Call dgDisposalII_CellEndEdit(sender, e)
    End Sub

#End Region

#Region " Piecemeal Acquisition "

    ''' <summary>
    ''' Column 5 is the tick box of a historical acquisition row. Only ticking it does anything, and
    ''' only when dgAcquisitionII already has rows; unticking leaves the grid and the rates as they
    ''' are. Any exception is shown in a message box.
    ''' </summary>
    Private Sub dgAcquisitionI_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAcquisitionI.CellValidated
        Dim lint_counter As Integer
        Dim ldtp_Investment As System.Windows.Forms.DateTimePicker = Nothing
        Dim lstr_PreAcqType As String, lstr_EntityHistoryCode As String

        Try
            Select Case e.ColumnIndex
                Case 5
                    If CBool(dgAcquisitionI.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                        If dgAcquisitionII.Rows.Count > 0 Then
                            ' A temporary DateTimePicker carries the row's Trx_Date into
                            ' gf_WizardAcqInitialize. It is disposed after use, or in the Catch
                            ' block if a later step throws.
                            ldtp_Investment = New System.Windows.Forms.DateTimePicker
                            lstr_PreAcqType = ""

                            ldtp_Investment.Value = CDate(dgAcquisitionI.Rows(e.RowIndex).Cells("Trx_Date").Value)
                            lstr_PreAcqType = dgAcquisitionI.Rows(e.RowIndex).Cells("PreAcqType").Value
                            lstr_EntityHistoryCode = dgAcquisitionI.Rows(e.RowIndex).Cells("EntityHistoryCode").Value

                            ' The acquisition grid is rebuilt from this historical row's date,
                            ' PreAcqType and EntityHistoryCode, replacing the rows it held before.
                            Call pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, ldtp_Investment, lstr_PreAcqType, 0.0, "", lstr_EntityHistoryCode)

                            ' Of the rebuilt rows, the first "BS" row with a positive Rate sets
                            ' the acquisition closing rate. If the rates run 0 then 3.25, the
                            ' result is 3.25. When no row qualifies, the box keeps its earlier
                            ' value.
                            With dgAcquisitionII
                                If .Rows.Count > 0 Then
                                    For lint_counter = 0 To .Rows.Count - 1
                                        With .Rows(lint_counter)
                                            If .Cells("Type").Value = "BS" Then
                                                If IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                                    numAcqClosingRate.Text = .Cells("Rate").Value
                                                    Exit For
                                                End If
                                            End If
                                        End With
                                    Next lint_counter
                                    ' The second pass takes the first "PL" row whose
                                    ' COA_LevelOne_Code is above 59 and whose Rate is positive as
                                    ' the average rate. If none is found, the average rate is left
                                    ' unchanged.
                                    For lint_counter = 0 To .Rows.Count - 1
                                        With .Rows(lint_counter)
                                            If .Cells("Type").Value = "PL" Then
                                                If .Cells("COA_LevelOne_Code").Value > 59 Then
                                                    If IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                                        numAcqAvrRate.Text = .Cells("Rate").Value
                                                        ' The average rate is rounded to the box's
                                                        ' DecimalPoint places, so 3.123456 with DecimalPoint
                                                        ' 4 becomes "3.1235". The closing rate above is
                                                        ' copied without this rounding.
                                                        numAcqAvrRate.Text = CDbl(numAcqAvrRate.Text).ToString("N" & numAcqAvrRate.DecimalPoint)
                                                        Call clsExtend.gf_NumBoxFormatNumber(numAcqAvrRate, numAcqAvrRate.DecimalPoint, True)
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        End With
                                    Next lint_counter
                                End If
                            End With
                            With dgAcquisitionII
                                ' After a reload, the Rate, Debit and Credit columns can no longer
                                ' be edited by the user. Only ticking a row with rows already
                                ' present reaches this point.
                                .Columns("Rate").ReadOnly = True
                                .Columns("Debit").ReadOnly = True
                                .Columns("Credit").ReadOnly = True
                            End With
                            ldtp_Investment.Dispose()
                        End If

                    End If
            End Select
        Catch ex As Exception
            ' The picker is only created on the tick path, so the Nothing check prevents disposing
            ' an object that was never made.
            If ldtp_Investment IsNot Nothing Then ldtp_Investment.Dispose()
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
