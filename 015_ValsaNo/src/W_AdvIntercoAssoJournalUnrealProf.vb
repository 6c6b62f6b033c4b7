''' <summary>
''' Builds unrealised-profit journal lines for an associate intercompany category and hands them to
''' a journal entry form that is loaded at run time. On load, helper classes fill the lookups and
''' the journal date, and the form closes if the user group may not view it. Step 2 checks the
''' category, the entity choice (one entity, all entities, or a pair) and an unlocked period before
''' moving to step 4, which fills dgResult and the debit and credit totals. Leaving step 4 with Next
''' checks the process right and the balance, reverses the earlier journal for the aggregate, writes
''' an audit entry, then passes the grid and the category settings to the loaded form. The two
''' working buttons run the unrealised-profit report at level 1 or 2.
''' </summary>
Public Class W_AdvIntercoAssoJournalUnrealProf
    Dim pclsWAdvIntercoAssoJournalUnrealProf As New clsWAdvIntercoAssoJournalUnrealProf
    Dim pclsWIntercoJournal As New FMergeBusiness.clsWIntercoJournal
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    Dim pclsMAdvIntercoEliminationAsso As New clsMAdvIntercoEliminationAsso
    Dim pclsRptAdvIntercoDetails As New clsRptAdvIntercoDetails
    ''' <summary>
    ''' The form never shows this box. Its Checked value records whether the category aggregates to
    ''' a group (True) or to an entity (False). It is set in cboType_TextChanged and later passed to
    ''' the journal form.
    ''' </summary>
    Dim chkTempIsGroup As New CheckBox
    Dim pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    Dim pclsRptAdvIntercoAsso As New clsRptAdvIntercoAsso
    ''' <summary>
    ''' Used only to read the end date of the chosen period when cboPeriod is validated.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod

    Private Sub W_AdvIntercoAssoJournalUnrealProf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowView As Boolean

        With pclsWAdvIntercoAssoJournalUnrealProf
            ' This helper fills cboPeriod along with the other lookups. Which columns cboPeriod
            ' then shows depends on pgTransactionYearType, read in cboPeriod_DataCompleteBinding.
            .gf_IntializeForm(cboType, cboEntity, cboPeriod, lblPeriod, cboGroup, cboEntitySec)
        End With

        With pclsRptAdvIntercoDetails
            .gf_IntializeForm(cboLevel)
        End With

        With pclsWIntercoJournal
            .gf_IntializeForm(cboEntityA, cboEntityB, "")
        End With

        With pclsJournal
            ' This sets the starting value of dtpDate. Validating a period later replaces it with
            ' that period's end date.
            .gf_RetrieveRecord(dtpDate)
        End With
        ' Show-all is the default. While it is checked, step 2 accepts an empty cboEntity.
        chkShowAll.Checked = True

        ' The view right is checked only after every lookup has been initialised. If the right is
        ' denied, the form closes while it is still loading.
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", FMergeBusiness.clsData.UserGroupId, False)
        If blnAllowView = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' All three entity lookups share one column layout through cboEntityDataCompleteBinding.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDataCompleteBinding(cboEntity)
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' "Year" hides the code columns and shows FiscalYear, and "Quarter" relabels
            ' Fin_Quater_Code. Any other value is treated as period-based: RowNo is hidden and
            ' FiscalPeriod is shown.
            If pclsWAdvIntercoAssoJournalUnrealProf.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWAdvIntercoAssoJournalUnrealProf.pgTransactionYearType = "Quarter" Then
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
        ' The journal date follows the end date of the chosen period. Both the reversal and the
        ' journal form receive dtpDate. With no period chosen, the date is left as it is.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub
    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("Fin_AdvIntercoAsso_Code").Visible = False
            .Columns("Fin_Interco_Description").HeaderText = "Category"
            .Columns("Fin_Interco_Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' Loads the category's main record and copies its settings into the controls. If the dataset
    ''' has no table or no row, every control keeps its previous value.
    ''' </summary>
    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        Dim pdstAdv As DataSet
        With pclsMAdvIntercoEliminationAsso
            pdstAdv = .gf_RetrieveRecord(cboType.Text("Fin_AdvIntercoAsso_Code"), "Main")
        End With
        With pdstAdv
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            cboGroup.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_SubGroupCode")), "Fin_Entity_Main_Code")
                            txtAggregate.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("UnrealProfAggregateCode"))
                            ' An AggregateEntityCode above zero puts the form in entity mode, and
                            ' zero selects group mode with AggregateGroupCode. In both branches
                            ' the order is the same: set the flag, initialise cboAggregate with
                            ' it, then select the code in cboAggregate.
                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                chkTempIsGroup.Checked = False
                                pclsJournal.gf_IntializeForm(chkTempIsGroup, cboAggregate)
                                cboAggregate.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                            Else
                                chkTempIsGroup.Checked = True
                                pclsJournal.gf_IntializeForm(chkTempIsGroup, cboAggregate)
                                cboAggregate.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                            End If
                            ' chkSegment is cleared every time a category is chosen. Its value is
                            ' later passed unchanged to the journal form.
                            chkSegment.Checked = False
                            ' These three flags are assigned straight from the row. The text
                            ' fields above them go through IsDBStrNull first.
                            ChkReminder.Checked = .Item("UnrealProfCheckReminder")
                            chkAutoReversal.Checked = .Item("UnrealProfCheckAutoReversal")
                            chkReclassType.Checked = .Item("UnrealProfreclassType")
                            txtUPRemarks.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("UnrealProfRemarks"))

                        End With
                    End If
                End With
            End If
        End With
        pdstAdv = Nothing
    End Sub
    Private Sub cboEntityA_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityA.DataCompleteBinding
        cboEntityDataCompleteBinding(cboEntityA)
    End Sub
    Private Sub cboEntityB_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityB.DataCompleteBinding
        cboEntityDataCompleteBinding(cboEntityB)
    End Sub

    ''' <summary>
    ''' Gives every entity lookup one layout. The code columns are hidden, and the name (width 200)
    ''' and reference (width 40) are shown with readable headers.
    ''' </summary>
    Private Sub cboEntityDataCompleteBinding(ByRef objLookUp As DrateTix.FMerge_LookUp)
        With objLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 200
            .Columns("EntityReference").Visible = False

            .Columns("EnReference").HeaderText = "Entity Reference"
            .Columns("EnReference").Width = 40
        End With
    End Sub
    Private Sub cboEntityA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntityA.Validating
        ' The load call passes "" as the last argument. Validating entity A passes "A", and
        ' validating entity B passes "B".
        With pclsWIntercoJournal
            .gf_IntializeForm(cboEntityA, cboEntityB, "A")
        End With
    End Sub
    Private Sub cboEntityB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntityB.Validating
        With pclsWIntercoJournal
            .gf_IntializeForm(cboEntityA, cboEntityB, "B")
        End With
    End Sub

    Private Sub WizardStep2_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromBack
        ' Going back from step 2 keeps step 4 as the next page and clears IsCancel.
        WizardStep0.NextTo(WizardStep4)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardStep2_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ' Checks run in this order: category, then the entity choice, then the period. The first
        ' failure sets its error, sets IsValidating to False and stops. For example, with
        ' rdbtnEntity and chkShowAll both checked, an empty cboEntity still passes.
        ErrorProvider.Clear()

        If cboType.Text.Trim = "" Then
            ErrorProvider.SetError(cboType, FMergeBusiness.clsError.resourcesError.GetString("InvalidCategory"))
            WizardStep2.IsValidating = False
            Exit Sub
        ElseIf rdbtnEntity.Checked = True Then
            If chkShowAll.Checked = False Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("InvalidEntity"))
                    WizardStep2.IsValidating = False
                    Exit Sub
                End If
            End If
        Else

            ' In between mode, both entities must be filled. Entity A is checked first, so an
            ' empty entity B is only reported once A is filled.
            If cboEntityA.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntityA, FMergeBusiness.clsError.resourcesError.GetString("InvalidEntity"))
                WizardStep2.IsValidating = False
                Exit Sub
            End If

            If cboEntityB.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntityB, FMergeBusiness.clsError.resourcesError.GetString("InvalidEntity"))
                WizardStep2.IsValidating = False
                Exit Sub
            End If

        End If

        If cboPeriod.Text.Trim = "" Then
            ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
            WizardStep2.IsValidating = False
        Else
            ' A locked year stops the step. The validation helper is given ErrorProvider to show
            ' the reason.
            If FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                WizardStep2.IsValidating = False
                Exit Sub
            End If
            ' Only here, with every check passed, does the wizard continue to step 4 with IsCancel
            ' set.
            WizardStep2.IsValidating = True
            WizardStep0.NextTo(WizardStep4)
            WizardStep0.IsCancel = True
        End If
    End Sub

    Private Sub WizardStep4_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardStep4.ShowFromNext
        Try
            ' The grid is first prepared by the reversal helper with argument 1 and then filled by
            ' the generator, which also writes txtTotalDebit and txtTotalCredit. ReadOnly is set
            ' both before and after generation.
            pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgResult, 1)
            dgResult.ReadOnly = True

            With pclsWAdvIntercoAssoJournalUnrealProf
                .gf_Generate_UnrealProf_Journal(dgResult, cboPeriod, cboEntity, cboType, txtTotalDebit, txtTotalCredit, rdbtnEntity, cboEntityA, cboEntityB)
            End With
            dgResult.ReadOnly = True
        Catch ex As System.Exception

        End Try
    End Sub
    Private Sub WizardStep4_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromBack
        ' Going back from step 4 points the wizard at step 2 again.
        WizardStep0.NextTo(WizardStep2)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardStep4_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromNext

        Try
            ' The process right uses the same form key as the view check in Load.
            Dim blnAllowProcess As Boolean = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("AdvInterCoTrans", FMergeBusiness.clsData.UserGroupId)
            If blnAllowProcess = False Then
                WizardStep4.IsValidating = False
                Exit Sub
            End If

            ' The totals are compared as numbers, not as text. For example, "1500.00" and "1500"
            ' are equal, while 1500 against 1499.99 fails with the DbCrBalance error.
            If FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalDebit.Text) <> FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalCredit.Text) Then
                WizardStep0.IsCancel = True

                ErrorProvider.SetError(txtTotalDebit, FMergeBusiness.clsError.resourcesError.GetString("DbCrBalance"))
                WizardStep4.IsValidating = False
                Exit Sub
            End If

            ' If the grid has no rows, no reversal, audit entry or hand-off happens.
            If dgResult.RowCount > 0 Then
                Dim strAssembly As String = "ObreRix"
                Dim strTable As String = "Trx_JournalEntry"
                Dim chkProcessGroup As New CheckBox
                Dim strUserID As String = ""
                Dim strSQL As String = ""
                Dim dstIntercoMain As DataSet, dtbWAdvIntercoEliminationAsso As DataTable
                Dim strGroupCode As String = ""
                Dim strGroupType As String = ""

                ' Rereads the category's main row directly, doubling any single quotes in the
                ' code. The row's aggregate fields decide how the previous journal is reversed.
                strSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK) WHERE Fin_AdvIntercoAsso_Code = '" & Replace(cboType.Text("Fin_AdvIntercoAsso_Code"), "'", "''") & "' "

                dstIntercoMain = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
                With dstIntercoMain
                    If .Tables.Count > 0 Then
                        dtbWAdvIntercoEliminationAsso = .Tables(0)
                        With dtbWAdvIntercoEliminationAsso

                            If .Rows.Count > 0 Then
                                ' An AggregateEntityCode of zero means group mode, and
                                ' strGroupCode then comes from AggregateGroupCode. Otherwise the
                                ' entity code is used. The two reversal calls differ only in
                                ' strGroupCode and chkProcessGroup. strUserID and strGroupType
                                ' start empty and are passed both to the reversal and to the
                                ' journal form.
                                If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(0).Item("AggregateEntityCode")) = 0 Then
                                    chkProcessGroup.Checked = True
                                    strGroupCode = CStr(dtbWAdvIntercoEliminationAsso.Rows(0).Item("AggregateGroupCode"))

                                    pclsWIntercoJournal.gf_ReversePreviousJournal(cboGroup, strGroupCode, dtpDate, txtAggregate.Text, cboPeriod, chkProcessGroup, strUserID, strGroupType, False)
                                Else
                                    chkProcessGroup.Checked = False
                                    strGroupCode = CStr(dtbWAdvIntercoEliminationAsso.Rows(0).Item("AggregateEntityCode"))

                                    pclsWIntercoJournal.gf_ReversePreviousJournal(cboGroup, strGroupCode, dtpDate, txtAggregate.Text, cboPeriod, chkProcessGroup, strUserID, strGroupType, False)
                                End If
                            End If
                        End With

                    End If
                End With

                Dim pstrFYear As String = "", pstrFPeriod As String = ""
                Dim strEntity As String = ""
                Dim strOneEntity As String = ""
                Dim strBetweenEntity As String = ""

                ' Splits the period code into a year and a period. These are used only for the
                ' audit entry.
                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), pstrFYear, pstrFPeriod)

                ' The audit values follow the entity choice. Show-all gives "Yes". A single entity
                ' gives "No" plus the entity name. Between mode gives "No" plus "Between A and B"
                ' built from the two lookup texts.
                If rdbtnEntity.Checked = True Then
                    If chkShowAll.Checked = True Then
                        strEntity = "Yes"
                    Else
                        strEntity = "No"
                        strOneEntity = cboEntity.Text
                    End If
                Else
                    strEntity = "No"
                    strBetweenEntity = "Between " & cboEntityA.Text & " and " & cboEntityB.Text
                End If

                ' If writing the audit entry fails, the step stops before the journal form is
                ' loaded.
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(Me.Name, strEntity, strBetweenEntity, "", txtAggregate.Text, "", "", "", strOneEntity, "", "", pstrFYear, pstrFPeriod, "", "Process Data", False, "") = False Then
                    WizardStep4.IsValidating = False
                    Exit Sub
                End If


                Dim asblname As System.Reflection.AssemblyName
                asblname = New System.Reflection.AssemblyName()
                ' The journal entry form is loaded from ObreRix.exe in the application
                ' folder, by path rather than by reference.
                asblname.CodeBase = Application.StartupPath & "\" & strAssembly & ".exe"
                Dim assembly As System.Reflection.Assembly
                assembly = System.Reflection.Assembly.Load(asblname)
                Dim frm As Form = Nothing
                ' With throwOnError True, a missing type throws instead of returning Nothing. The
                ' Catch then ends the step and shows the error.
                Dim frmType As Type = assembly.GetType(strAssembly & "." & strTable, True, True)
                If frmType Is Nothing = False Then
                    frm = DirectCast(Activator.CreateInstance(frmType), Form)
                    frm.StartPosition = FormStartPosition.CenterScreen
                    ' The call is late-bound by name, so the number, order and types of these
                    ' arguments must match gf_LoadWizardSegmentResult exactly. The literal True
                    ' and False sit at fixed positions among the flags.
                    CallByName(frm, "gf_LoadWizardSegmentResult", CallType.Method, dgResult, cboAggregate, cboGroup, dtpDate, txtAggregate.Text, chkTempIsGroup.Checked, chkSegment.Checked, ChkReminder.Checked, True, txtUPRemarks.Text, False, strUserID, strGroupType, chkAutoReversal.Checked, chkReclassType.Checked)
                    ' The wizard closes right after the hand-off. Nothing here shows the created
                    ' form.
                    Me.Close()
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    Private Sub btnWorking_Click(ByVal sender As Object) Handles btnWorking.Click
        ' Selects report level 1 and then runs the shared report routine.
        cboLevel.ReturnID("1", "ParameterID")
        btnWorkingClickDetail()
    End Sub
    Private Sub btnWorking2_Click(ByVal sender As Object) Handles btnWorking2.Click
        ' Selects report level 2 and then runs the shared report routine.
        cboLevel.ReturnID("2", "ParameterID")
        btnWorkingClickDetail()
    End Sub
    Private Sub btnWorkingClickDetail()
        ' The report needs the view-only right for "AdvInterCoRpt". The progress thread is created
        ' before validation but started only if gf_Validate passes, so failed validation never
        ' starts it.
        Dim Process_Background As Threading.Thread = Nothing
        Try
            Dim blnAllowView As Boolean = FMergeBusiness.clsData.gf_ValidateViewOnlyForm("AdvInterCoRpt", FMergeBusiness.clsData.UserGroupId)
            If blnAllowView = True Then
                Cursor = Cursors.WaitCursor
                Process_Background = Nothing
                Process_Background = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                If pclsWIntercoJournal.gf_Validate(ErrorProvider, cboPeriod, cboType, cboEntity, chkShowAll, rdbtnEntity, cboEntityA, cboEntityB) = True Then

                    Process_Background.Priority = Threading.ThreadPriority.Highest
                    Process_Background.IsBackground = True
                    Process_Background.Start()

                    If rdbtnEntity.Checked = True Then
                        With pclsRptAdvIntercoAsso
                            ' In entity mode, cboEntity is passed with "0" as the second entity
                            ' code. In between mode, cboEntityA is passed together with the
                            ' Fin_Entity_Main_Code of cboEntityB.
                            .gf_ProcessUnrealisedProfitReport(ErrorProvider, New MelbeTor.Rpt_Container, cboPeriod, cboType, cboEntity, chkShowAll, True, cboLevel, "0")
                        End With
                    Else
                        With pclsRptAdvIntercoAsso
                            .gf_ProcessUnrealisedProfitReport(ErrorProvider, New MelbeTor.Rpt_Container, cboPeriod, cboType, cboEntityA, chkShowAll, True, cboLevel, FMergeBusiness.clsExtended.IsDBStrNull(cboEntityB.Text("Fin_Entity_Main_Code")))
                        End With
                    End If
                    ' The progress thread is stopped once the report call returns. The cursor is
                    ' then restored.
                    Process_Background.Abort()
                End If
                Cursor = Cursors.Default
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' On an error, the progress thread is aborted only if it was created and is still
            ' running. The cursor is reset and the splash form's loading circle is stopped before
            ' the error is reported.
            If Process_Background IsNot Nothing AndAlso Process_Background.IsAlive Then
                Process_Background.Abort()
            End If
            Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub


    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Checking show-all clears the single entity. Unchecking it leaves the lookup empty until
        ' an entity is chosen.
        If chkShowAll.Checked = True Then
            cboEntity.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' One handler serves both radio buttons. Choosing single-entity mode enables cboEntity and
    ''' show-all and clears the pair. Choosing between mode clears and disables cboEntity, unchecks
    ''' show-all and enables both pair lookups.
    ''' </summary>
    Private Sub rdbtnEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbtnEntity.CheckedChanged, rdbtnBetween.CheckedChanged
        If rdbtnEntity.Checked Then
            cboEntity.Enabled = True
            chkShowAll.Enabled = True
            cboEntityA.Enabled = False
            cboEntityB.Enabled = False
            cboEntityA.Text = ""
            cboEntityB.Text = ""
        Else
            cboEntity.Enabled = False
            chkShowAll.Enabled = False
            cboEntity.Text = ""
            chkShowAll.Checked = False
            cboEntityA.Enabled = True
            cboEntityB.Enabled = True
        End If
    End Sub
End Class
