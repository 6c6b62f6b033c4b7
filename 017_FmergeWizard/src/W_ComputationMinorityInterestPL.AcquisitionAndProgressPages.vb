' Runs the acquisition, trial balance, chart-of-accounts and progress pages of a wizard. Each
' page's CloseFromNext and CloseFromBack handlers pick the next page with WizardStep0.NextTo. The
' same handlers serve two form names, W_ComputationMinorityInterestPL and
' W_ComputationMIPnLForPMAcqTB, and branch on Me.Name to choose cell columns, captions and
' loaders. Data moves forward through shared grids: the single ticked row of dgAcquisitionI drives
' the loading of dgAcquisitionII, dgTrialBalance is filled from the entity and period, and the
' progress page hands every grid and input to gf_Generate_Journal. A forward move is blocked by
' setting the page's IsValidating to False and showing an error on the control at fault.
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports DrateTix.clsExtend

Partial Public Class W_ComputationMinorityInterestPL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entity lookup passed to every grid loader on these pages, and read by column name when the
    ''' month-end import query is built.
    ''' </summary>
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp

#Region "Variable"

#End Region

    ''' <summary>
    ''' Requires exactly one ticked row. If rows 1 and 3 are ticked, row 3 finds bRecord already
    ''' True and fails the page. If no row is ticked, the check after the loop fails it. The
    ''' MinorityInterestPL form reads the tick from the "Select" column and the other form from
    ''' column index 4. Under any other form name neither branch runs, so bRecord stays False and
    ''' the page cannot be passed.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            Dim bRecord As Boolean = False
            For intI As Integer = 0 To dgAcquisitionI.RowCount - 1
                If Me.Name = "W_ComputationMinorityInterestPL" Then
                    If CBool(dgAcquisitionI.Rows(intI).Cells("Select").Value) = True Then
                        If bRecord = True Then
                            ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                            WizardAcquisitionI.IsValidating = False
                            Exit Sub
                        Else
                            bRecord = True
                        End If
                    End If
                ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                    If CBool(dgAcquisitionI.Rows(intI).Cells(4).Value) = True Then
                        If bRecord = True Then
                            ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                            WizardAcquisitionI.IsValidating = False
                            Exit Sub
                        Else
                            bRecord = True
                        End If
                    End If
                End If
            Next
            If bRecord = False Then
                ErrorProvider.SetError(dgAcquisitionI, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionI.IsValidating = False
            Else
                WizardAcquisitionI.IsValidating = True
                ' The target page is named explicitly here and in every other handler, not left to
                ' the wizard's default order.
                WizardStep0.NextTo(WizardAcquisitionII)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        ' Back from the first acquisition page returns to the share issue page. Every NextTo in
        ' this file is followed by setting IsCancel to True.
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Takes the date, type and entity history code from the first ticked row, loads
    ''' dgAcquisitionII with them, then seeds numAddAvrRate with a rate taken from the loaded rows.
    ''' </summary>
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            If Me.Name = "W_ComputationMinorityInterestPL" Then
                Label32.Text = "Details of piecemeal acquisition trial balance"
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Label32.Text = "Details of piecemeal disposal trial balance"
            End If
            numAddAvrRate.Enabled = False

            ' Used only as a holder for the selected transaction date to pass to the loaders, and
            ' disposed at the end of the handler. If no row is ticked it keeps its initial value.
            Dim dteDate As New DateTimePicker
            Dim strType As String = ""
            Dim strCode As String = ""
            Dim bConfirm As Boolean
            For intI As Integer = 0 To dgAcquisitionI.RowCount - 1
                If Me.Name = "W_ComputationMinorityInterestPL" Then
                    bConfirm = CBool(dgAcquisitionI.Rows(intI).Cells("Select").Value)
                    If bConfirm = True Then
                        dteDate.Value = CDate(dgAcquisitionI.Rows(intI).Cells("Trx_Date").Value)
                        ' The MinorityInterestPL form reads the acquisition type. The other form
                        ' reads DisposalType and passes an empty entity history code.
                        strType = dgAcquisitionI.Rows(intI).Cells("PreAcqType").Value
                        strCode = dgAcquisitionI.Rows(intI).Cells("EntityHistoryCode").Value
                        Exit For
                    End If
                ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                    bConfirm = CBool(dgAcquisitionI.Rows(intI).Cells("Select").Value)
                    If bConfirm = True Then
                        dteDate.Value = CDate(dgAcquisitionI.Rows(intI).Cells("Trx_Date").Value)
                        strType = dgAcquisitionI.Rows(intI).Cells("DisposalType").Value
                        strCode = ""
                        Exit For
                    End If
                End If
            Next

            If Me.Name = "W_ComputationMinorityInterestPL" Then
                ' Loads with the "PL" filter and the entity history code of the chosen row.
                pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, dteDate, strType, Nothing, "PL", strCode)
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                ' The form initialiser receives numAddAvrRate before the disposal loader reads
                ' numAddAvrRate.Text. Keep these two calls in this order so the loader sees
                ' whatever the first call leaves in the box.
                pclsWDisposalGainLoss.gf_IntializeForm(cboEntity, dteDate, strType, Nothing, numAddAvrRate)
                pclsWProcessDisposalTB.gf_WizardDisposalInitialize(dgAcquisitionII, cboEntity, 3, dteDate, strType, numAddAvrRate.Text, 1, False, "PL")
            End If

            Dim numAcc As Integer = 0
            With dgAcquisitionII
                If .Rows.Count > 0 Then
                    For intI As Integer = 0 To .Rows.Count - 1
                        With .Rows(intI)
                            ' Picks the rate from the first row with Type "PL" and a level-one
                            ' code above 59. A row with Type "BS" is skipped, and a "PL" row with
                            ' code 60 is taken. numAcc then becomes 1 and the fallback below is
                            ' skipped. Both conditions are evaluated on every row because And does
                            ' not short-circuit.
                            If .Cells("Type").Value = "PL" And .Cells("COA_LevelOne_Code").Value > 59 Then
                                numAddAvrRate.Text = .Cells("Rate").Value
                                numAcc = numAcc + 1
                                gf_NumBoxFormatNumber(numAddAvrRate, numAddAvrRate.DecimalPoint, True)
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

            Dim dgTemp As DrateTix.FMerge_DataGridViewEntry
            ' Fallback, used only on the MinorityInterestPL form when no qualifying PL row was
            ' found.
            If numAcc = 0 Then
                If Me.Name = "W_ComputationMinorityInterestPL" Then
                    dgTemp = New DrateTix.FMerge_DataGridViewEntry
                    ' Reloads into a throwaway grid with an empty filter instead of "PL", and
                    ' takes the rate from its first row only. The grid is disposed right
                    ' afterwards.
                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgTemp, cboEntity, dteDate, strType, Nothing, "", strCode)
                    With dgTemp
                        If .Rows.Count > 0 Then
                            For intI As Integer = 0 To .Rows.Count - 1
                                numAddAvrRate.Text = .Rows(intI).Cells("Rate").Value
                                gf_NumBoxFormatNumber(numAddAvrRate, numAddAvrRate.DecimalPoint, True)
                                Exit For
                            Next
                        End If
                    End With
                    dgTemp.Dispose()
                End If
            End If

            ' Column settings are applied after loading, so these column names must exist in the
            ' loaded grid. The disposal form keeps Debit and Credit visible and relabels them as
            ' the movement from the acquisition trial balance to the month-end trial balance.
            With dgAcquisitionII
                If Me.Name = "W_ComputationMinorityInterestPL" Then
                    .Columns("Rate").Visible = False
                    .Columns("Debit").Visible = False
                    .Columns("Credit").Visible = False
                ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                    .Columns("Forex_Debit").HeaderText = "Acq TB Debit"
                    .Columns("Forex_Credit").HeaderText = "Acq TB Credit"
                    .Columns("Rate").Visible = False
                    .Columns("Debit").HeaderText = "Debit Mov (Mth-End TB less Acq TB)"
                    .Columns("Credit").HeaderText = "Credit Mov (Mth-End TB less Acq TB)"
                End If
            End With
            dteDate.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' The page passes once the detail grid holds at least one row. Its contents are not checked.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False
            Else
                WizardAcquisitionII.IsValidating = True
                WizardStep0.NextTo(WizardTrialBalance)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardTrialBalance_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardTrialBalance.ShowFromNext
        Try
            If Me.Name = "W_ComputationMinorityInterestPL" Then
                ' The caption includes the period label text, lowercased.
                Label94.Text = "Details of previous " & lblPeriod.Text.ToLower & " trial balance (Extract)"
            ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                Label94.Text = "Details of trial balance (Extract)"
            End If
            numTBRate.Enabled = False

            With pclsWProcessTB
                ' The generic initialisation runs before the form-specific loader fills the same
                ' grid. Me.Name is passed so the loader can tell the two forms apart.
                .gf_WizardTBInitialize(dgTrialBalance)
                .gf_WizardTBMinorityInterestPLInitialize(dgTrialBalance, cboEntity, cboPeriod, numTBRate, Me.Name)
            End With

            With dgTrialBalance
                If Me.Name = "W_ComputationMinorityInterestPL" Then
                    .Columns("Rate").Visible = False
                    .Columns("Debit").Visible = False
                    .Columns("Credit").Visible = False
                ElseIf Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                    .Columns("Rate").Visible = False
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub


    Private Sub WizardTrialBalance_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' An empty grid fails the page. On the disposal form, a month-end trial balance must also have
    ''' been imported for the current group, entity and period.
    ''' </summary>
    Private Sub WizardTrialBalance_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardTrialBalance.CloseFromNext
        Try
            If dgTrialBalance.RowCount = 0 Then
                ErrorProvider.SetError(dgTrialBalance, resourcesError.GetString("VerifyImportTBError"))
                WizardTrialBalance.IsValidating = False
            Else

                If Me.Name = "W_ComputationMIPnLForPMAcqTB" Then
                    Dim VarReturn As Integer
                    ' Seven parts, indexes 0 to 6, are joined into one query. Single quotes in the
                    ' entity and period codes are doubled so the quoted literals stay closed.
                    Dim arry(6) As String
                    Dim strSQL As String
                    Dim dsResult As New DataSet
                    Dim dtblResult As DataTable
                    arry(0) = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode= '"
                    arry(1) = FMergeBusiness.clsData.GroupId
                    arry(2) = "' AND EntityCode='"
                    arry(3) = Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''")
                    arry(4) = "' AND       Fin_Period_Code = '"
                    arry(5) = Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''")
                    arry(6) = "'"
                    strSQL = String.Concat(arry)
                    ' VarReturn stays 0 when no table comes back, which is treated the same as an
                    ' import with no rows.
                    dsResult = gf_ExecuteDataset(strSQL)
                    With dsResult
                        If .Tables.Count > 0 Then
                            dtblResult = .Tables(0)
                            VarReturn = dtblResult.Rows.Count
                        End If
                    End With
                    If VarReturn = 0 Then
                        ' Unlike the other checks, this one reports through a message box instead
                        ' of the ErrorProvider.
                        gclsError.gf_ErrorHandler("NoMonthEndTBImport", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        WizardTrialBalance.IsValidating = False
                        Exit Sub
                    End If
                End If
                WizardTrialBalance.IsValidating = True
                WizardStep0.NextTo(WizardCOA)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardTrialBalance)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ' The income statement account is checked first, so if both combos are empty only its
            ' error is shown on this attempt.
            If cboIncomeStatement.Text = "" Then
                ErrorProvider.SetError(cboIncomeStatement, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            ElseIf cboBalanceSheet.Text = "" Then
                ErrorProvider.SetError(cboBalanceSheet, resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
            Else
                WizardCOA.IsValidating = True
                WizardStep0.NextTo(WizardProgress)
                WizardStep0.IsCancel = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' Prepares dgResult through the acquisition loader, with no date or type and empty
            ' filter and code.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, Nothing, "", "")
            dgResult.Enabled = False
            ' Every earlier page's grid and selected accounts, plus the shareholding, purchase,
            ' total, percentage and MI fields, go to the journal generator along with Me.Name. The
            ' result grid is disabled both before and after the call.
            pclsWComputationMinorityInterestPL.gf_Generate_Journal(dgAcquisitionII, dgResult, dgTrialBalance, cboIncomeStatement, cboBalanceSheet, _
                                                                   numShareholding, numSharePurchase, txtTotalDebit, txtTotalCredit, Me.Name, numPercentage, intMICOACode, _
                                                                   numMIAmt, numMIRate, numMIForexAmt, numAddAvrRate)
            dgResult.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        ' Back from the progress page returns to the chart-of-accounts page.
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

End Class
