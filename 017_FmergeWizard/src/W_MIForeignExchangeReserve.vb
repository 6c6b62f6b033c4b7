' Wizard form that builds, posts and opens a journal for the non-controlling interest share of
' exchange reserve for a chosen entity or group, percentage, period and balance-sheet account. The
' pages run in order: intro, WizardSubsi (selection checks), WizardCOA (account), WizardProgress.
' Showing the progress page generates the journal lines into dgResult and its totals. Pressing
' Next there reverses the previous journal and saves the new one in a single transaction, then
' writes an audit record and hands the grid to a journal-entry form loaded from another
' executable. The numPercentage, intMICOACode and numMI fields link the generate step to the save
' step, so the progress page must be shown before its Next is accepted.
Option Explicit On
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports System.Threading

Imports FMergeBusiness
Imports FMergeControl
Public Class W_MIForeignExchangeReserve

    Dim pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve
    Dim pclsWProcessAssociateTB As New clsWProcessAssociateTB
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsJournal As New clsJournalEntry
    Dim pclsPeriod As New clsPeriod
    Dim pclsTrxEntity As New clsTrxEntity
    Dim pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Dim pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Dim pclsWMinorityInterestShareofProfit As New clsWMinorityInterestShareofProfit
    Dim pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill

    ''' <summary>
    ''' Reset to 0 before each save and passed to gf_SaveGoodwill. This form never reads it
    ''' afterwards.
    ''' </summary>
    Dim GoodWillCode As Integer
    ''' <summary>
    ''' No code in this form assigns these fields. They get values only through the helper calls
    ''' they are passed to on the progress page.
    ''' </summary>
    Dim numPercentage As Double
    Dim intMICOACode As Integer
    Dim numMIAmt, numMIRate, numMIForexAmt As Double

    ''' <summary>
    ''' Sets up the lookups, the journal date and the default aggregate code first. It then closes
    ''' the form when the user group may not view it. Only the failing branch of the permission
    ''' check acts.
    ''' </summary>
    Private Sub W_MIForeignExchangeReserve_Load(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles MyBase.Load
        With pclsWMIForeignExchangeReserve
            .gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod, cboMI_BS)
        End With
        pclsJournal.gf_RetrieveRecord(dtpDate)

        txtAggregateCode2.Text = "NCI - Share of exchange reserve"
        If clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId, False) Then
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Columns are looked up by name, so these names must match the columns the lookup query
    ''' returns. A missing one leaves Nothing and the property set throws.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105

        End With

    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    ''' <summary>
    ''' Reloads the shareholding lookup for the selected entity's code. The percentage and group are
    ''' cleared on every change, including a clear to empty, so they must be picked again for each
    ''' entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        If cboEntity.Text <> "" Then
            pclsWComputationMinorityInterest.gf_IntializeForm(cboPercentageShareholding, cboEntity.Text("Fin_Entity_Main_Code"), False)

            cboPercentageShareholding.Enabled = True
        Else
            cboPercentageShareholding.Enabled = False
        End If
        cboPercentageShareholding.Text = ""
        cboGroup.Text = ""

    End Sub

    ''' <summary>
    ''' Which columns exist depends on pgTransactionYearType. "Year" and "Quarter" each get their
    ''' own layout, and any other value is treated as a period lookup.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWMIForeignExchangeReserve.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWMIForeignExchangeReserve.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105

            End If
        End With
    End Sub
    Private Sub cboMI_BS_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI_BS.DataCompleteBinding
        With cboMI_BS.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Picking a period sets the transaction date to that period's end date. With no period
        ' chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")
    End Sub

    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As Object, _
                                                              ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                                              Handles cboPercentageShareholding.DataCompleteBinding

        With cboPercentageShareholding.frmLookUpDGV.dgvLookUp
            .Columns("Type").Width = 150
            .Columns("PercentageShare").HeaderText = "% of Shareholding"

        End With

    End Sub


    ''' <summary>
    ''' Clearing the entity also runs cboEntity_TextChanged when it held text. That disables and
    ''' empties the percentage and empties the group before the entity lookup is rebuilt for the new
    ''' mode.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        cboEntity.Text = ""
        pclsWMinorityInterestShareofProfit.gf_IntializeForm(chkIsGroup, cboEntity)
    End Sub

    ''' <summary>
    ''' Going back from the selection page returns to the intro page.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: entity, group, percentage, entity
    ''' formula, aggregate code, year lock. Each failure sets IsValidating to False, which keeps the
    ''' wizard on this page. Only when every check passes does it move on to the account page.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext

        ErrorProvider.Clear()

        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If cboPercentageShareholding.Text = "" Then
            ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("PercentageShareholdingBlank"))
            WizardSubsi.IsValidating = False
            Exit Sub
        Else
            If cboPercentageShareholding.Text <> "" Then
                Try
                    ' The percentage must parse as a number within -100 to 100 and not be zero.
                    ' For example, "-40" and "75" pass, "0" and "120" fail, and "abc" makes CDbl
                    ' throw, which the Catch reports as the same invalid-percentage error.
                    If CDbl(cboPercentageShareholding.Text) < -100 Then
                        ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        WizardSubsi.IsValidating = False
                        Exit Sub
                    End If
                    If CDbl(cboPercentageShareholding.Text) > 100 Then
                        ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        WizardSubsi.IsValidating = False
                        Exit Sub
                    End If
                    If CDbl(cboPercentageShareholding.Text) = 0 Then
                        ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        WizardSubsi.IsValidating = False
                        Exit Sub
                    End If

                Catch ex As Exception
                    ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                    WizardSubsi.IsValidating = False
                    Exit Sub
                End Try


            End If

        End If
        ' Unlike the field checks, this failure is reported through a message box rather than next
        ' to a control.
        If pclsWMinorityInterestShareofProfit.gf_validateWizard = False Then
            gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        If txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
            Exit Sub
        End If
        ' Last check; a locked year for the chosen period blocks the wizard here.
        If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
            Exit Sub
        End If

        WizardSubsi.IsValidating = True

        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCOA_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True

    End Sub

    ''' <summary>
    ''' The account page only requires that a balance-sheet account is chosen before moving on to
    ''' the progress page.
    ''' </summary>
    Private Sub WizardCOA_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCOA.CloseFromNext
        Try
            ErrorProvider.Clear()
            WizardCOA.IsValidating = True
            If cboMI_BS.Text = "" Then
                ErrorProvider.SetError(cboMI_BS, clsError.resourcesError.GetString("NoLevelFourCOA"))
                WizardCOA.IsValidating = False
                Exit Sub
            End If

            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        Catch ex As Exception

        End Try

    End Sub
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardCOA)
        WizardStep0.IsCancel = True

    End Sub


    ''' <summary>
    ''' Runs on the UI thread while BackgroundProcessBar runs on a separate background thread, so
    ''' closing the app does not wait for it. The grid is initialised, then filled by
    ''' gf_Generate_Journal, then filled further by gf_RetrieveRecord along with the totals and
    ''' balance boxes. That order matters because the later calls write into the same grid and
    ''' totals.
    ''' </summary>
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext

        ' This local ErrorProvider shadows the form's field inside this handler.
        Dim ErrorProvider As New ErrorProvider
        Dim Th As Threading.Thread = Nothing
        Th = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Th.Priority = ThreadPriority.Highest
        Th.IsBackground = True
        Th.Start()
        Try
            With pclsWProcessOBTB
                .gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
                dgResult.Enabled = False
            End With
            With pclsWMIForeignExchangeReserve
                .gf_Generate_Journal(dgResult, cboMI_BS, cboEntity, cboPeriod, txtTotalDebit, txtTotalCredit, cboPercentageShareholding, numPercentage, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, chkIsGroup)
                dgResult.Enabled = False
            End With
            With pclsWMinorityInterestShareofProfit
                .gf_RetrieveRecord(cboPeriod, cboEntity, dgResult, cboMI_BS, txtMIBalance, txtTotalDebit, txtTotalCredit, cboGroup, chkIsGroup, cboPercentageShareholding, Me.Text, dtpDate, txtAggregateCode2.Text, "Wizard", 0, Nothing, Nothing)
            End With
            System.Threading.Thread.Sleep(1000)
        Catch ex As Exception
            ' If the exception came from an abort requested on this thread, ResetAbort cancels it
            ' so the error can be reported and the Finally block can finish.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on success and on error alike, so the cursor and the loading indicator are
            ' always restored.
            Me.Cursor = Cursors.Default

            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub

    ''' <summary>
    ''' Posts the generated journal. The steps are: process permission, a non-zero totals check,
    ''' then one transaction that reverses the earlier journal and saves the new one. After the
    ''' commit it writes the audit record and opens the journal-entry form.
    ''' </summary>
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            WizardProgress.IsValidating = True

            If clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            If dgResult.RowCount > 0 Then
                ' A grid with rows whose debit and credit totals both come out as 0 blocks posting
                ' without a message. An empty grid skips this check.
                If clsExtended.IsDBNumberNull(txtTotalDebit.Text) = 0 And clsExtended.IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End If

            GoodWillCode = 0
            ' blnInTrans records whether the transaction is still open. The Catch rolls back only
            ' while it is True, so an error after the commit, in the audit or the reflection code,
            ' is reported without a rollback attempt.
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            Dim Postpone As String = ""
            Dim strCurrency As String = ""


            With pclsWMIForeignExchangeReserve
                ' Postpone and strCurrency start empty here. They are passed to this call and
                ' later, in the same variables, to gf_LoadWizardResult. A False result rolls back
                ' before anything is saved.
                If .gf_ReversePreviousJournal_SupportSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, cboPeriod, chkIsGroup, "W_MIForeignExchangeReserve", Postpone, False, strCurrency) = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End With

            With pclsWPiecemealAcquisitionGoodwill
                ' numPercentage, intMICOACode, numMIAmt, numMIRate and numMIForexAmt are the same
                ' fields passed to gf_Generate_Journal on the progress page. The values saved here
                ' are whatever they hold after that step. A failed save has already rolled the
                ' transaction back.
                If .gf_SaveGoodwill(dgResult, "Result", cboPeriod, cboEntity, Me.Name, Nothing, numPercentage, 0, GoodWillCode, dtpDate, intMICOACode, numMIAmt, numMIRate, numMIForexAmt, 0, 0, 0, 0, 0, 0, CInt(cboGroup.Text("Fin_Entity_Main_Code")), txtAggregateCode2.Text, chkIsGroup.Checked, "", 0) = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End With
            clsConnection.gf_CommitTrans()
            blnInTrans = False

            ' The audit record and the journal form are only produced when the grid has rows.
            ' Either way the data is already committed at this point.
            If dgResult.RowCount > 0 Then


                Dim FiscalYear As String = ""
                Dim FiscalPeriod As String = ""
                Dim PeriodCode As String = cboPeriod.Text("Fin_Period_Code")
                clsExtended.gs_RetrieveFinancialYearNPeriod(PeriodCode, FiscalYear, FiscalPeriod)

                ' The year and period names for the audit come from the selected period code. If
                ' the audit insert fails, the wizard stays on this page even though the journal is
                ' already saved.
                If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", FiscalYear, FiscalPeriod, "", "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' The journal-entry form is loaded from the executable in the application's
                ' startup folder and resolved by type name ignoring case. Because throwOnError is
                ' True, a missing type throws into the Catch rather than returning Nothing.
                Dim assemblyName As String = "ObreRix"
                Dim typeName As String = "Trx_JournalEntry"
                Dim n As New System.Reflection.AssemblyName
                n.CodeBase = (Application.StartupPath & "\") + assemblyName & ".exe"

                Dim a As System.Reflection.Assembly = System.Reflection.Assembly.Load(n)
                Dim obj As Form = Nothing
                Dim t As Type = a.GetType(assemblyName + "." + typeName, True, True)

                If Not t Is Nothing Then

                    obj = DirectCast(Activator.CreateInstance(t), Form)

                    obj.StartPosition = FormStartPosition.CenterScreen

                    ' Late-bound call, so the argument count, order and types must match
                    ' gf_LoadWizardResult exactly or it fails at run time. This wizard closes only
                    ' after that call returns.
                    CallByName(obj, "gf_LoadWizardResult", CallType.Method, _
                            New Object() {dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, chkIsGroup.Checked, False, False, True, "", Postpone, False, strCurrency})
                    Me.Close()
                End If

            End If

        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub
End Class
