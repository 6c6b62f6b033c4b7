' Drives the acquisition goodwill wizard, from choosing one acquisition row through showing its
' trial balance, picking the goodwill and investment accounts and previewing the journal, to
' saving. Each CloseFromNext handler checks its page, reports failures through ErrorProvider and
' clears IsValidating to stay put, or else routes WizardStep0 to the next page; each CloseFromBack
' routes to the previous one. Data moves between pages through shared form controls:
' dgAcquisitionI feeds dgAcquisitionII, which with the chosen accounts feeds dgResult. A form
' caption containing "piecemeal" switches labels, rate handling and the saved record type.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class W_AcquisitionGoodwill
    Inherits System.Windows.Forms.Form

#Region "WizardAcquisitionI"
    ''' <summary>
    ''' Requires exactly one ticked row in the Select column. The loop stops with an error at the
    ''' second tick; for example, with rows 0 and 2 ticked it fails at row 2. If nothing is ticked,
    ''' the check after the loop fails.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromNext
        Try
            Dim B_is_Selected As Boolean = False
            For cnt As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(cnt).Cells("Select").Value) Then
                    If B_is_Selected Then
                        ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                        WizardAcquisitionI.IsValidating = False
                        Exit Sub
                    End If

                    B_is_Selected = True
                End If
            Next
            If Not B_is_Selected Then
                ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionI.IsValidating = False
                Exit Sub
            End If

            If Not Me.Text.ToLower.Contains("piecemeal") Then
                'Piecemeal method have DG enery row
                Dim intCountSelect As Integer = 0
                With dgAcquisitionI
                    For intRow As Integer = 0 To .Rows.Count - 1
                        ' Rows whose Select cell was never set are skipped before the value is
                        ' compared with True.
                        If Not .Rows(intRow).Cells("Select").Value = Nothing Then
                            If .Rows(intRow).Cells("Select").Value = True Then
                                intCountSelect += 1
                            End If
                        End If
                    Next
                    If intCountSelect > 1 Then
                        ErrorProvider.SetError(dgAcquisitionI, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                        WizardAcquisitionI.IsValidating = False
                        Exit Sub
                    End If
                End With
            End If

            ' On success, the page is marked valid and the wizard moves to the acquisition trial
            ' balance page.
            WizardAcquisitionI.IsValidating = True
            WizardStep0.NextTo(WizardAcquisitionII)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Going back from this page returns to the share issue page.
    ''' </summary>
    Private Sub WizardAcquisitionI_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionI.CloseFromBack
        WizardStep0.NextTo(WizardShareIssue)
        WizardStep0.IsCancel = True
    End Sub
#End Region

#Region "WizardAcquisitionII"
    Private Sub WizardAcquisitionII_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardAcquisitionII.ShowFromNext
        Try
            ' A throwaway picker carries the selected row's transaction date into the helper calls
            ' below and is disposed at the end of the handler.
            Dim Acq_Date As New DateTimePicker

            'Variable
            Dim sPreAcqType As String = ""
            Dim strAcqEntityCode As String = ""

            'Initialize user interface 
            If Me.Text.ToLower.Contains("piecemeal") Then
                'If currenly is piecemeal method then form control will display piecemeal method default
                Label32.Text = "Details of piecemeal acquisition trial balance"
                ' "&&" is needed so the label shows a literal ampersand instead of treating it as
                ' a mnemonic marker.
                Label91.Text = "Exchange Rate (Assets && Liability)"
                Label92.Visible = True

                numAddAvrCode.Visible = True
                numAddAvrDesc.Visible = True
                numAddAvrRate.Visible = True

                numAddAvrRate.Enabled = False
                numAcqRate.Enabled = False
            Else
                Label32.Text = "Details of acquisition trial balance"
                Label91.Text = "Exchange Rate"
                Label92.Visible = False

                numAddAvrCode.Visible = False
                numAddAvrDesc.Visible = False
                numAddAvrRate.Visible = False

                numAddAvrRate.Enabled = False
                numAcqRate.Enabled = True
            End If
            ' The whole grid is read-only; the per-column settings below also control what is
            ' visible.
            dgAcquisitionII.ReadOnly = True

            'Retrieve value from Page I
            For Cnt As Integer = 0 To dgAcquisitionI.RowCount - 1
                If CBool(dgAcquisitionI.Rows(Cnt).Cells("Select").Value) Then
                    Acq_Date.Value = CDate(dgAcquisitionI.Rows(Cnt).Cells("Trx_Date").Value)
                    sPreAcqType = CStr(dgAcquisitionI.Rows(Cnt).Cells("PreAcqType").Value)
                    strAcqEntityCode = CStr(dgAcquisitionI.Rows(Cnt).Cells("EntityHistoryCode").Value)
                    Exit For
                End If
            Next

            If Not Me.Text.ToLower.Contains("piecemeal") Then
                ' Without piecemeal, the grid is filled only while it is empty, so coming back
                ' from a later page keeps the rows already loaded. The form initialisation with
                ' the rate box runs only when the selected row has a pre-acquisition type.
                If dgAcquisitionII.Rows.Count = 0 Then
                    If sPreAcqType <> "" Then
                        pclsWAcquisitionGoodwill.gf_IntializeForm(cboEntity, Acq_Date, sPreAcqType, numAcqRate)
                    End If

                    ' CDbl on the rate text throws if the box holds no number; the Catch below
                    ' shows that message.
                    pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, sPreAcqType, CDbl(numAcqRate.Text), "", strAcqEntityCode)
                End If
            Else
                ' With piecemeal, the grid is reloaded every time the page is shown.
                pclsWProcessOBTB.gf_WizardAcqInitialize(dgAcquisitionII, cboEntity, Acq_Date, sPreAcqType, CDbl(numAcqRate.Text), "", strAcqEntityCode)
            End If

            With dgAcquisitionII
                If Not Me.Text.ToLower.Contains("piecemeal") Then
                    .Columns("Rate").ReadOnly = True
                    .Columns("Debit").ReadOnly = True
                    .Columns("Credit").ReadOnly = True
                Else
                    ' With piecemeal, the rate boxes are filled from the grid rather than typed.
                    ' numAcqRate takes the first BS row whose rate is above zero; for example, BS
                    ' rates 0 then 3.25 give 3.25.
                    If .Rows.Count > 0 Then
                        For intRow As Integer = 0 To .Rows.Count - 1
                            With .Rows(intRow)
                                If .Cells("Type").Value = "BS" Then
                                    If clsExtended.IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                        numAcqRate.Text = .Cells("Rate").Value
                                        gf_NumBoxFormatNumber(numAcqRate, numAcqRate.DecimalPoint, True)
                                        Exit For
                                    End If
                                End If
                            End With
                        Next

                        For intRow As Integer = 0 To .Rows.Count - 1
                            With .Rows(intRow)
                                If .Cells("Type").Value = "PL" Then
                                    ' numAddAvrRate takes the first PL row whose level-one account
                                    ' code is above 59 and whose rate is above zero.
                                    If .Cells("COA_LevelOne_Code").Value > 59 Then  'Only first level Equity Parent (Drop Forex Difference, Minority Interest, Value of Company Brand, Retained Earning)
                                        If clsExtended.IsDBNumberNull(.Cells("Rate").Value) > 0 Then
                                            numAddAvrRate.Text = .Cells("Rate").Value
                                            ' Re-formats the rate with DecimalPoint fixed
                                            ' decimals; for example, 1.23456 with DecimalPoint 4
                                            ' becomes 1.2346 under the current culture.
                                            numAddAvrRate.Text = CDbl(numAddAvrRate.Text).ToString("N" & CStr(numAddAvrRate.DecimalPoint))
                                            gf_NumBoxFormatNumber(numAddAvrRate, numAddAvrRate.DecimalPoint, True)
                                            Exit For
                                        End If
                                    End If
                                End If
                            End With
                        Next
                    End If
                    ' With piecemeal, the rate and amount columns are hidden, not just locked.
                    .Columns("Rate").Visible = False
                    .Columns("Debit").Visible = False
                    .Columns("Credit").Visible = False
                End If
            End With

            Acq_Date.Dispose()
            ' In both methods the rate box is locked once the page has loaded, so the rate cannot
            ' be edited afterwards.
            numAcqRate.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Going back returns to the acquisition selection page, whose ticks are still in place.
    ''' </summary>
    Private Sub WizardAcquisitionII_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionI)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardAcquisitionII_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardAcquisitionII.CloseFromNext
        Try
            If Not Me.Text.ToLower.Contains("") Then
                If CDbl(numAcqRate.Text) = 0 Then
                    ErrorProvider.SetError(numAcqRate, clsError.resourcesError.GetString("InvalidForex"))
                    WizardAcquisitionI.IsValidating = False
                    Exit Sub
                ElseIf clsExtended.IsDBNumberNull(numAcqRate.Text) < 0 Then
                    ErrorProvider.SetError(numAcqRate, clsError.resourcesError.GetString("PositiveAmtOnly"))
                    WizardAcquisitionI.IsValidating = False
                    Exit Sub
                End If
            End If

            ' The trial balance must hold at least one row before the account page can open.
            If dgAcquisitionII.RowCount = 0 Then
                ErrorProvider.SetError(dgAcquisitionII, clsError.resourcesError.GetString("W_AcquisitionGoodWillTB"))
                WizardAcquisitionII.IsValidating = False
                Exit Sub
            End If

            WizardAcquisitionII.IsValidating = True
            WizardStep0.NextTo(WizardCOA)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "WizardCOA"
    ''' <summary>
    ''' Going back shows the trial balance page again.
    ''' </summary>
    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        WizardStep0.NextTo(WizardAcquisitionII)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Both the goodwill and the investment account must be chosen; an empty combo text blocks the
    ''' move with the same account error.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            If cboGoodwill.Text = "" Then
                ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            If cboInvestment.Text = "" Then
                ErrorProvider.SetError(cboInvestment, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            WizardCOA.IsValidating = True
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "WizardProgress"
    ''' <summary>
    ''' Clears dgResult with an empty initialisation, then builds the goodwill journal into it from
    ''' the trial balance, chosen accounts and amount boxes. The journal must be built before the
    ''' later initialisation, which reads dgResult to fill the investment, calculation and goodwill
    ''' displays.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgResult.Enabled = False

            ' Only the investment caption changes for this form name; the calculation is the same.
            If Me.Name = "W_AcquisitionGoodwill_PreSubsiShares" Then
                lblInvestment.Text = "Fair value of shares held prior to subsidiary status"
            End If
            'Calculate Goodwill on acquisition
            pclsWAcquisitionGoodwill.gf_Generate_Journal(dgAcquisitionII, dgResult, cboGoodwill, cboInvestment, numInvestmentCost, numShareholding, numSharePurchase, numAcqRate, txtTotalDebit, txtTotalCredit, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, numPercentage, Me.Name, cboEntity, cboPeriod)

            dgResult.Enabled = False

            pclsWAcquisitionGoodwill.gf_IntializeForm(dgResult, cboGoodwill, cboInvestment, txtInvestment, dgCalculation, txtGoodwill)

            'Disable the grid
            dgCalculation.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Going back to the account page allows a different account choice; the journal is rebuilt
    ''' when this page is shown again.
    ''' </summary>
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reverses the earlier support schedule, then saves the goodwill result, the acquisition
    ''' trial balance and the controlling stake premium in one transaction. The audit trail is
    ''' written after the commit, and the wizard closes.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        ' Shows whether a transaction is open, so the Catch rolls back only work that began and
        ' was not yet committed.
        Dim blnInTrans As Boolean = False
        Try
            ' The permission check runs before any database work; a refusal keeps the wizard on
            ' this page.
            If clsData.gf_ValidateAllowProcessForm("GrpRestructuring", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            ' Each save starts a new goodwill main record.
            GoodWillCode = 0
            ' An unchecked check box is passed to the reversal as that call's option.
            Dim chkBox As New CheckBox
            chkBox.Checked = False

            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' The reversal runs inside the transaction, so a failure in any save below undoes it
            ' as well.
            pclsWMIForeignExchangeReserve.gf_ReversePrevious_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkBox, Me.Name, False)

            With pclsWPiecemealAcquisitionGoodwill
                ' Saves the result journal first, using GoodWillCode as reset above together with
                ' the goodwill account, amount, rate and foreign-currency amount.
                .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, numInvestmentCost, numPercentage, 0, _
                                 GoodWillCode, dtpDate, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, _
                                 0, 0, 0, 0, 0, 0, _
                                 cboGroup.Text("Fin_Entity_Main_Code"), txtAggregateCode2.Text, False, "", 0)
                ' The acquisition trial balance is kept as "NewAcq", or "AddAcq" for the piecemeal method.
                .gf_SaveGoodwill(dgAcquisitionII, IIf(Me.Text.ToLower.Contains("piecemeal"), "AddAcq", "NewAcq"), cboPeriod, cboEntity, Me.Name, _
                                 numInvestmentCost, numPercentage, 0, GoodWillCode, dtpDate)
                ' The premium save reads GoodWillCode as it stands after the two saves above, so
                ' it must stay after them.
                .gf_SaveGoodwill(CStr(GoodWillCode), clsExtended.IsDBNumberNull(numControllingStakePremium.Text))
            End With
            ' After the commit the flag is cleared, so an error in the audit step cannot roll back
            ' data already saved.
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            Dim pdatPeriodOfFrom As String = ""
            Dim pdatPeriodOfTo As String = ""
            ' Turns the selected period code into the from and to values stored with the audit
            ' entry.
            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), pdatPeriodOfFrom, pdatPeriodOfTo)
            ' If the audit insert fails, the wizard stays open even though the data is already
            ' committed.
            If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", pdatPeriodOfFrom, pdatPeriodOfTo, "", "Process Data", False, "") = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            Me.Close()
        Catch ex As Exception
            ' Rolls back only if the failure happened inside the transaction, then keeps the
            ' wizard on this page and shows the message.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

End Class
