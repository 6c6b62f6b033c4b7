' Drives a wizard that reverses the non-controlling interest (NCI) on disposal of a subsidiary.
' The Subsi page checks entity, group, aggregate text, NCI account and year lock. The Journal page
' loads journals into dgJournal for selection and validation. The Progress page generates result
' entries into dgResult, and closing it saves everything in one transaction, writes an audit
' record and hands the results to a journal-entry form loaded from another executable. Page order
' is set by each handler through WizardStep0.NextTo, and pstrJournalKey remembers which selection
' the journal grid was last loaded for.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Public Class W_ReversalNCI
    ''' <summary>
    ''' Used only to fill the lookups on load and to supply pgTransactionYearType, which decides the
    ''' period lookup's column layout.
    ''' </summary>
    Dim pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Does the journal validation, result generation, saving and report for this wizard.
    ''' </summary>
    Dim pclsWReversalJournalEntryRatio As New FMergeBusiness.clsWReversalJournalEntryRatio
    ''' <summary>
    ''' Key of the selection the journal grid was last loaded for; it starts empty, so the first
    ''' visit to the Journal page always loads.
    ''' </summary>
    Dim pstrJournalKey As String = ""

    ''' <summary>
    ''' Lookups are filled before the permission check, so a user without view rights sees the form
    ''' close straight after loading.
    ''' </summary>
    Private Sub W_ReversalNCI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsWMIForeignExchangeReserve.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod, cboNCI)
        pclsJournal.gf_RetrieveRecord(dtpDate)

        ' Default aggregate text; the Subsi page will not advance if this box is cleared.
        txtAggregateCode2.Text = "Disp of Subsi - Reversal of NCI"
        If gf_ValidateAllowViewForm("GrpRestructuring", UserGroupId, False) = False Then
            Me.Close()
        End If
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
    ''' Any change of entity clears the group, so the Subsi page blocks Next until a group is picked
    ''' again.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' Each branch names only the columns present for that year type; a missing column name makes
    ''' the Columns indexer throw.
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

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Leaving the period field resets the transaction date to that period's end date,
        ' replacing any date typed earlier. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The sender is cast to the lookup grid type, so this handler only needs the sender to be such
    ''' a lookup; here it serves cboNCI.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboNCI.DataCompleteBinding
        Dim ptxtCTA As DrateTix.FMerge_LookUpDGV = sender
        With ptxtCTA.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Ticking or unticking the header box overwrites every row's Select cell, discarding
    ''' individual ticks.
    ''' </summary>
    Private Sub chkJournal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJournal.CheckedChanged
        For i As Integer = 0 To dgJournal.Rows.Count - 1
            If chkJournal.Checked = True Then
                dgJournal.Rows(i).Cells("Select").Value = True
            Else
                dgJournal.Rows(i).Cells("Select").Value = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reloads the journal grid filtered by this text, unfiltered when blank; pstrJournalKey is not
    ''' changed, so a filtered grid with rows survives Back and Next.
    ''' </summary>
    Private Sub txtAggregateCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAggregateCode.Validated
        If txtAggregateCode.Text = "" Then
            pclsJournal.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboGroup, cboEntity, cboNCI, "")
        Else
            pclsJournal.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboGroup, cboEntity, cboNCI, txtAggregateCode.Text)
        End If
    End Sub

    ''' <summary>
    ''' Back from the Subsi page returns to the intro with IsCancel cleared.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromBack
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which sets an error and IsValidating to
    ''' False so the wizard stays on this page.
    ''' </summary>
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardSubsi.CloseFromNext
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            Me.ErrorProvider.SetError(Me.cboEntity, FMergeBusiness.clsError.resourcesError.GetString("SubGroupEntityBlank"))
            WizardSubsi.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            Me.ErrorProvider.SetError(Me.cboEntity, FMergeBusiness.clsError.resourcesError.GetString("SubGroupEntityBlank"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            Me.ErrorProvider.SetError(Me.txtAggregateCode2, FMergeBusiness.clsError.resourcesError.GetString("InvalidAggregateCode2"))
            WizardSubsi.IsValidating = False
        ElseIf cboNCI.Text = "" Then
            Me.ErrorProvider.SetError(Me.cboNCI, FMergeBusiness.clsError.resourcesError.GetString("NoLevelFourCOA"))
            WizardSubsi.IsValidating = False
        ElseIf gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardJournal)
            WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardJournal_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournal.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardJournal_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardJournal.ShowFromNext
        Try
            ' The grid reloads only when the entity, group, period or NCI account has changed, so
            ' ticks survive Back and Next. Use the aggregate code filter to reload it.
            Dim strKey As String = cboEntity.Text & "|" & cboGroup.Text & "|" & cboPeriod.Text("Fin_Period_Code") & "|" & cboNCI.Text("Fin_COA_Code")
            ' Example: after a load for key "E1|G1|P3|A9", returning with the same choices skips
            ' the reload; if the last load gave zero rows, it reloads on every visit.
            If dgJournal.RowCount > 0 AndAlso strKey = pstrJournalKey Then Return
            ' The key is stored only after the load returns, so a load that throws is tried again
            ' on the next visit.
            pclsJournal.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboGroup, cboEntity, cboNCI, "")
            pstrJournalKey = strKey
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardJournal_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardJournal.CloseFromNext
        Dim blnValid As Boolean
        ' Validation reports its own errors through the ErrorProvider; False keeps the wizard on
        ' the Journal page.
        blnValid = pclsWReversalJournalEntryRatio.gf_ValidateRecords(Me.dgJournal, Me.ErrorProvider)
        If blnValid = False Then
            WizardJournal.IsValidating = False
        Else
            WizardJournal.IsValidating = True
            WizardStep0.NextTo(WizardProgress)
            WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardProgress_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try
            ' The result grid is first initialised for the entity, then filled from the journal
            ' grid, with totals written to the debit, credit and variance boxes.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 1, "", "")
            dgResult.Enabled = False

            pclsWReversalJournalEntryRatio.gf_Generate_Journal(dgResult, dgJournal, cboPeriod, txtTotalDebit, txtTotalCredit, txtVariance, _
                                                                Nothing, Nothing, Me.Text, Nothing, Nothing, Me.Name)
            ' Set again after generation so the result grid is read-only when shown.
            dgResult.Enabled = False
            ' Forex and rate columns are hidden on this page.
            With dgResult
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardJournal)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProgress.CloseFromNext
        Dim blnInTrans As Boolean = False

        'Adjustment on subsidiary schedule
        Try
            ' The permission check runs before any transaction starts, so refusal leaves nothing
            ' to roll back.
            If gf_ValidateAllowProcessForm("GrpRestructuring", UserGroupId) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            gf_BeginTrans()
            ' Tells the Catch block whether a rollback is needed.
            blnInTrans = True

            Dim strReversalJournal As String = ""
            Dim strReverseBy As String = ""
            ' An unchecked CheckBox built only to be passed to gf_ReversePreviousJE_SupSchedule.
            Dim blnCheck As New CheckBox
            blnCheck.Checked = False
            Dim strAccountCode As String = cboNCI.Text("Fin_COA_Code")
            Dim strEntityCode As String = "0"
            Dim dblNCI As Double = 0

            ' Sums debit minus credit over result rows whose Fin_COA_Code cell Tag matches the NCI
            ' account; the Tag is compared, not the cell value. Example: rows with credit 500 and
            ' debit 200 give -300.
            With dgResult
                If .Rows.Count > 0 Then
                    For intRowCount As Integer = 0 To .Rows.Count - 1
                        With dgResult.Rows(intRowCount)
                            If .Cells("Fin_COA_Code").Tag = strAccountCode Then
                                dblNCI = dblNCI + (.Cells("Debit").Value - .Cells("Credit").Value)
                            End If
                        End With
                    Next
                End If
            End With
            ' Three saves run in this order inside the transaction; strReversalJournal and
            ' strReverseBy go to the first call and later to the output form.
            With pclsWReversalJournalEntryRatio
                'Create entry to be used for adjustment in consolidated catalist report
                .gf_ReversePreviousJE_SupSchedule(cboGroup, cboEntity, dtpDate, txtAggregateCode2.Text, _
                                                  cboPeriod, blnCheck, Me.Name, strReversalJournal, strReverseBy, False)

                'Catalist data to be adjusted in subsequent catalist report
                .gf_SaveReversalJournal(Me.Name, cboPeriod, cboEntity, "0", strAccountCode, dblNCI, txtAggregateCode2.Text, strEntityCode)

                'Update reversal entry data
                If .gf_SaveReversalJournal(dgJournal, strEntityCode, dgResult, dtpDate) = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
            End With
            ' Committed before the audit record and output, so a failed audit insert does not undo
            ' the saved entries.
            gf_CommitTrans()
            blnInTrans = False

            WizardProgress.IsValidating = True
            ' Audit and output happen only when the result grid has rows.
            If dgResult.RowCount > 0 Then
                'Write Audit trial
                Dim strFYear As String = "" : Dim strFPeriod As String = ""
                ' Splits the period code into financial year and period strings for the audit
                ' record.
                gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFYear, strFPeriod)
                If gf_AuditTrialInsert(Me.Name, "", "", "", txtAggregateCode2.Text, _
                                      "", "", cboGroup.Text, cboEntity.Text, "", "", strFYear, strFPeriod, "", _
                                      "Process Data", False, "") = False Then
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If
                'Show output
                Dim strApp As String = "ObreRix", strMod As String = "Trx_JournalEntry"
                ' Loads an executable from the application's startup folder by its file path and
                ' looks up a form type by name, ignoring case.
                Dim assemblyToLoad As New System.Reflection.AssemblyName
                assemblyToLoad.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & strApp & ".exe"
                Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.Load(assemblyToLoad)
                Dim myForm As Form = Nothing
                Dim myForm_Type As Type = myAssembly.GetType(strApp & "." & strMod, True, True)
                If Not myForm_Type Is Nothing Then
                    myForm = CType(Activator.CreateInstance(myForm_Type), Form)
                    myForm.StartPosition = FormStartPosition.CenterScreen
                    ' Late-bound call that passes the results, selections and reversal details to
                    ' the loaded form; this wizard then closes.
                    CallByName(myForm, "gf_LoadWizardResult", CallType.Method, dgResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text, False, False, False, True, "", strReversalJournal, False, strReverseBy)
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' Rolls back only if the transaction was begun, keeps the wizard on this page and
            ' passes the error to the shared handler.
            If blnInTrans Then gf_RollbackTrans()
            WizardProgress.IsValidating = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnWorking_Click(ByVal sender As System.Object) Handles btnWorking.Click
        ' Needs view-only rights under a permission key other than the one used elsewhere in this
        ' form, and applies the same journal validation as Next before the report is built into a
        ' new container.
        If gf_ValidateViewOnlyForm("GoodwillGrp", UserGroupId) = True Then
            With pclsWReversalJournalEntryRatio
                If .gf_ValidateRecords(dgJournal, ErrorProvider) = False Then
                    Exit Sub
                End If
                .gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, dgJournal, cboEntity)
            End With
        End If
    End Sub
End Class
