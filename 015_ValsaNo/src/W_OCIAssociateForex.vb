' Drives a wizard that builds an other comprehensive income exchange reserve journal for an
' associate or joint venture. Load fills the group, entity and period lookups and the journal
' date. Choosing a period moves the date to that period's end and refreshes the holding percentage
' in numPercentage. Step 2 checks permission and selections before routing to step 3, whose
' display generates the proposed journal rows into dgResult while a background thread runs the
' progress display. Leaving step 3 forward calls gf_ReversePreviousJournal, writes an audit entry,
' then hands the grid to Trx_OthersComprehensiveIcome and closes the form.
Imports System.Threading
Imports System.Threading.Thread
Imports FMergeBusiness
Imports DrateTix
Imports DrateTix.UI
Imports DrateTix.UI.Core
Imports FMergeControl

Public Class W_OCIAssociateForex

#Region "Reference Variables"
    ''' <summary>
    ''' Helper objects are created with the form and kept for its lifetime; pclsWProcessAssociate
    ''' also holds pgTransactionYearType, which decides how the period lookup is laid out.
    ''' </summary>
    Private pclsWProcessAssociate As New clsWProcessAssociate
    Private pclsPeriod As New clsPeriod
    Private pclsJournal As New clsJournalEntry
    Private pclsW_OCIMinorityShareofprofit As New clsW_OCIMinorityShareofprofit
    Private pclsOCIAssociateForex As New clsOCIAssociateForex

#End Region

#Region "Control Processing"
    ''' <summary>
    ''' Fills the three lookups and the period label through the associate helper, passing Nothing
    ''' for its fourth control, then lets the journal helper set dtpDate.
    ''' </summary>
    Private Sub W_OCIAssociateForex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsWProcessAssociate.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, Nothing, lblPeriod)
        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub

    Private Sub W_OCIAssociateForex_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The aggregate code is fixed text set on display; step 2 rejects it when empty, and step
        ' 3 uses it for the reversal call, the audit entry and the journal load.
        Me.txtAggregateCode2.Text = "OCI - Associate/JV - Exchange Reserve"

        ' When the user's group may not view the OCIWizardBatch form, the form closes right after
        ' it appears.
        If clsData.gf_ValidateAllowViewForm("OCIWizardBatch", clsData.UserGroupId, False) = False Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Only Description stays visible in the dropdown grid, under a new header; the code columns
    ''' and RowNo are hidden.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same layout as the group lookup, with the header naming the entity instead.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The period lookup's columns depend on the helper's year type: "Year" shows FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod; Fin_Period_Code
    ''' is hidden in every branch.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessAssociate.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessAssociate.pgTransactionYearType = "Quarter" Then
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


    Private Sub cboGroup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating
        ' The percentage is looked up from the Fin_Entity_Main_Code of the entity selected in
        ' cboEntity, passed through IsDBNumberNull, and then formatted into numPercentage.
        Dim HoldingPercentage As Double = IsDBNumberNull(pclsWProcessAssociate.gf_EntityShareHolderPercentage(CInt(cboEntity.Text("Fin_Entity_Main_Code"))))
        numPercentage.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(HoldingPercentage)
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The journal date defaults to the chosen period's end date. With no period chosen, the
        ' date and the percentage are left as they are.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        ' Re-running the group handler refreshes the percentage after the period changes; the same
        ' CancelEventArgs is passed on.
        cboGroup_Validating(cboGroup, e)
    End Sub
#End Region

#Region "Wizard Progressing"

    ''' <summary>
    ''' Going back from step 1 routes the wizard to step 1 and turns cancel off.
    ''' </summary>
    Private Sub WizardStep1_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep1.CloseFromBack
        WizardStep0.NextTo(WizardStep1)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which keeps the wizard on step 2: process
    ''' permission, entity, group, aggregate code, a trial balance for the entity and period, then
    ''' the year lock. Only when every check passes does it route to step 3 and turn cancel on.
    ''' </summary>
    Private Sub WizardStep2_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ErrorProvider.Clear()
        If clsData.gf_ValidateAllowProcessForm("OCIWizardBatch", clsData.UserGroupId) = False Then
            WizardStep2.IsValidating = False
        Else
            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                WizardStep2.IsValidating = False
            ElseIf cboGroup.Text = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
                WizardStep2.IsValidating = False
            ElseIf txtAggregateCode2.Text = "" Then
                ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                WizardStep2.IsValidating = False

            ElseIf pclsWProcessAssociate.gf_ValidateCurrentTBExists(cboEntity, cboPeriod) = False Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("ErrCurPeriodTB"))
                WizardStep2.IsValidating = False
            ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                WizardStep2.IsValidating = False
            Else
                WizardStep2.IsValidating = True
                WizardStep0.NextTo(WizardStep3)
                WizardStep0.IsCancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returning from step 3 clears the error marks and routes back to step 2, with cancel left on.
    ''' </summary>
    Private Sub WizardStep3_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromBack
        ErrorProvider.Clear()
        WizardStep0.NextTo(WizardStep2)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardStep3_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardStep3.ShowFromNext
        Dim Errprider As New System.Windows.Forms.ErrorProvider()
        Dim newThread As Thread = Nothing
        ' The progress display runs on a background thread, so it can keep animating while the
        ' journal is generated on the UI thread; IsBackground lets the process exit without
        ' waiting for it.
        newThread = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        newThread.Priority = ThreadPriority.Highest
        newThread.IsBackground = True
        newThread.Start()
        Try
            pclsW_OCIMinorityShareofprofit.gf_IntializeForm(dgResult)
            dgResult.Enabled = False
            ' Columns are hidden by position, so these indexes depend on the column order set by
            ' gf_IntializeForm.
            dgResult.Columns(2).Visible = False
            dgResult.Columns(7).Visible = False
            dgResult.Columns(8).Visible = False
            dgResult.Columns(9).Visible = False
            ' The rate box is reset to 0 before generation, and it is passed to the generator
            ' together with the percentage and the selections.
            txtCurRate.Text = "0"
            ' DoEvents lets the grid changes and the wait cursor paint before the generation call
            ' blocks the UI thread.
            Application.DoEvents()
            pclsOCIAssociateForex.gf_Generate_Journal(dgResult, numPercentage, cboEntity, cboPeriod, cboGroup, txtCurRate)


            dgResult.Enabled = False
            Thread.Sleep(1000)
        Catch ex As Exception
            ' If an abort was requested on this thread, ResetAbort cancels it so the error can be
            ' reported through the handler.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                ResetAbort()
            End If
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            ' The loading circle is also stopped here, so it stops whether or not generation
            ' fails.
            SplashFrom.LoadingCircle1.Active = False
        End Try
    End Sub


    Private Sub WizardStep3_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromNext

        Try
            Dim pclsOCIJournal As Trx_OthersComprehensiveIcome

            ErrorProvider.Clear()
            If clsData.gf_ValidateAllowProcessForm("OCIWizardBatch", clsData.UserGroupId) = False Then
                WizardStep3.IsValidating = False
                Return
            Else
                WizardStep3.IsValidating = True
            End If
            ' A new checkbox that starts unchecked is given to the reversal call, and its Checked
            ' value is later passed to the journal load.
            Dim chkJournal As New System.Windows.Forms.CheckBox
            chkJournal.Checked = False

            ' With no generated rows, nothing is reversed or loaded and the grid is marked with
            ' the NoData message.
            If dgResult.Rows.Count > 0 Then

                Dim strVouchNo As String = ""
                Dim strSeqNo As String = ""

                ' The voucher and sequence strings start empty here and are later handed to
                ' gf_LoadWizardResult along with the same selections.
                pclsW_OCIMinorityShareofprofit.gf_ReversePreviousJournal(chkJournal, cboEntity, cboGroup, cboPeriod, txtAggregateCode2.Text, Me.Name, strVouchNo, False, strSeqNo)

                Dim strYear As String = ""
                Dim strPeriod As String = ""

                ' Splits the selected period code into the year and period strings that the audit
                ' entry records.
                clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strYear, strPeriod)

                ' A failed audit insert keeps the wizard on step 3 before any journal is loaded,
                ' although the reversal call above has already run by then.
                If gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", strYear, strPeriod, "", "Process Data", False, "") = False Then
                    WizardStep3.IsValidating = False
                    Return
                End If

                ' The grid, selections, aggregate code, voucher and sequence strings, rate box and
                ' the "OCI" type go to the journal object, and then this wizard closes.
                pclsOCIJournal = New Trx_OthersComprehensiveIcome
                With pclsOCIJournal
                    .gf_LoadWizardResult(dgResult, cboEntity, cboGroup, cboPeriod, 0, txtAggregateCode2.Text, chkJournal.Checked, True, "", strVouchNo, strSeqNo, txtCurRate, "OCI", True)
                End With
                Me.Close()
            Else
                ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("NoData"))
                WizardStep3.IsValidating = False
                Return
            End If
        Catch ex As Exception
        End Try

    End Sub


#End Region

End Class
