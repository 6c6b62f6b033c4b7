' Runs a wizard that either deletes chosen pre-acquisition records for an entity or imports a
' disposal trial balance from an Excel file and builds a journal for an other-investment disposal.
' Picking the entity, investing company and period fills in the currency rates, shareholding
' percentage and investment cost. Step 2 sends delete to the list on step 3 and import to the
' investing-company page on step 4, and both lead to step 5, which runs the chosen process when it
' is shown. Import commits its cleared and imported rows, then builds the journal in a second
' transaction, copies it into a grid, rolls it back and hands the grid to a journal-entry form
' loaded by reflection.
Imports DrateTix
Imports FMergeBusiness

Public Class W_ProcessOtherInvestmentDisposal
#Region "   Class Level Declaration"
    ''' <summary>
    ''' Shared by load, validation and every processing step; its pgTransactionYearType decides
    ''' which columns the period lookup shows.
    ''' </summary>
    Private pclsWProcessOtherInvestmentDisposal As New FMergeBusiness.clsWProcessOtherInvestmentDisposal
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Cleared at the start of each import run, passed to the journal generator, and then used as
    ''' the key for reading the new journal back.
    ''' </summary>
    Private strJournalNo As String
    Private pclsCommon As New clsCommon
    Private gclsError As New FMergeBusiness.clsError
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
#End Region

#Region "   Form Load Event"
    ''' <summary>
    ''' Sets up the Excel file dialog and preselects the import option, so pnlEntity starts visible.
    ''' </summary>
    Private Sub W_ProcessAssociatedisposal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Code for load file location
        txtLocation.Text = Application.StartupPath
        OpenFileDialog.InitialDirectory = Application.StartupPath
        OpenFileDialog.Filter = "Microsoft Excel Files|*.xls"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 2
        OpenFileDialog.RestoreDirectory = True
        rbtnImportPreAcq.Checked = True

        ' Fills the group, entity, period and other-investment lookups and the period label; the
        ' fourth argument is not used by this form.
        pclsWProcessOtherInvestmentDisposal.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, Nothing, lblPeriodAss, cboOtherInvestment)
        ' Both date pickers are set up the same way: dtpDate is the journal date and DispDate is
        ' the disposal date used by the import.
        pclsJournal.gf_RetrieveRecord(dtpDate)
        pclsJournal.gf_RetrieveRecord(DispDate)

    End Sub

    ''' <summary>
    ''' Runs after the lookup grid binds, so the key columns exist and can be hidden; only the
    ''' description stays visible, under a readable header.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False  '1
            .Columns("Fin_Entity_Main_Code").Visible = False  '1
            .Columns("RowNo").Visible = False  '2
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False  '1
            .Columns("RowNo").Visible = False  '2
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' The period lookup returns different columns for yearly, quarterly and per-period
    ''' transactions, so each layout names only the columns it has.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessOtherInvestmentDisposal.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessOtherInvestmentDisposal.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False  '1
                .Columns("RowNo").Visible = False  '2
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fetches the closing rate into the balance-sheet fields and the average rate into the P&amp;L
    ''' fields, both for the chosen period.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
    End Sub

    ''' <summary>
    ''' Also handles cboEntity.Validating, so leaving the entity box refreshes both the rates and
    ''' these figures.
    ''' </summary>
    Private Sub cboGroup_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating, cboEntity.Validating
        ' Nothing is looked up until the entity, an investing company and a period are chosen.
        If cboEntity.Text("Fin_Entity_Main_Code") = "" OrElse cboGroup.Text("Fin_Entity_Main_Code") = "" OrElse cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' The percentage depends on the period but the investment cost does not, so only the
        ' percentage needs refreshing when the period changes.
        numPercentage.Text = pclsWProcessOtherInvestmentDisposal.gf_ShareHolderPercentage(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
        numCostInvestment.Text = pclsWProcessOtherInvestmentDisposal.gf_InvestmentCost(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
    End Sub
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' Changing the period moves the journal date to the period end date, and the shareholding
        ' is looked up again because it depends on the period. With no period chosen, both are
        ' left as they are.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' The journal date follows the period end date.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        ' Called directly so the shareholding percentage is fetched again for the new period.
        cboGroup_Validating(cboGroup, e)
    End Sub
#End Region

#Region "   Wizard Page in sample"
    ''' <summary>
    ''' One handler for both radio buttons: pnlEntity is shown only for import, and errors from the
    ''' last check are cleared.
    ''' </summary>
    Private Sub rbtnDeletePreAcq_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnDeletePreAcq.CheckedChanged, rbtnImportPreAcq.CheckedChanged
        ErrorProvider.Clear()
        If rbtnDeletePreAcq.Checked = True Then pnlEntity.Visible = False
        If rbtnImportPreAcq.Checked = True Then pnlEntity.Visible = True
    End Sub

    ''' <summary>
    ''' Checks run in order (a process type, an entity, and an existing file for import); the first
    ''' failure marks its control and keeps the page open by setting IsValidating to False.
    ''' </summary>
    Private Sub WizardStep2_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ErrorProvider.Clear()
        If rbtnImportPreAcq.Checked = False And rbtnDeletePreAcq.Checked = False Then
            ErrorProvider.SetError(rbtnDeletePreAcq, FMergeBusiness.clsError.resourcesError.GetString("ChooseProcessType"))
            WizardStep2.IsValidating = False
            Exit Sub
        End If
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardStep2.IsValidating = False
            Exit Sub
        End If
        If rbtnDeletePreAcq.Checked = False Then
            If clsExtended.gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") = False Then
                ErrorProvider.SetError(btnBrowse, FMergeBusiness.clsError.resourcesError.GetString("FileNotExits"))
                WizardStep2.IsValidating = False
                Exit Sub
            End If
        End If
        ' Routing is explicit: delete goes to the selection list on step 3 and import goes to the
        ' investing-company page on step 4.
        If rbtnDeletePreAcq.Checked = True Then
            WizardStep0.NextTo(WizardStep3)
        Else
            WizardStep0.NextTo(WizardStep4)
        End If
        WizardStep2.IsValidating = True
    End Sub

    ''' <summary>
    ''' Going back from either branch page returns to step 2, where the route is chosen again.
    ''' </summary>
    Private Sub WizardStep3_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromBack
        WizardStep0.NextTo(WizardStep2)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardStep3_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep3.CloseFromNext
        WizardStep0.NextTo(WizardStep5)
    End Sub

    ''' <summary>
    ''' Lists the entity's pre-acquisition records for selection; any exception is swallowed, so the
    ''' grid may show fewer rows or none.
    ''' </summary>
    Private Sub WizardStep3_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardStep3.ShowFromNext
        Try
            pclsWProcessOtherInvestmentDisposal.gf_RetrieveAvailablePreAcq(dgvList, cboEntity)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WizardStep4_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromBack
        WizardStep0.NextTo(WizardStep2)
        WizardStep0.IsCancel = True
    End Sub
    ''' <summary>
    ''' Import needs an investing company, because the percentage, cost and journal all depend on
    ''' it.
    ''' </summary>
    Private Sub WizardStep4_CloseFromNext(ByVal sender As System.Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromNext
        ErrorProvider.Clear()
        If cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, FMergeBusiness.clsError.resourcesError.GetString("SubGroupEntityBlank"))
            WizardStep4.IsValidating = False
        Else
            WizardStep4.IsValidating = True
            WizardStep0.NextTo(WizardStep5)
        End If
    End Sub

    '''Deletion and Import process is done in ShowFromNext event of the wizardPage5
    Private Sub WizardStep5_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardStep5.ShowFromNext
        ' The bar is reset and given three steps for the run.
        ProgressBarCOA.Visible = False
        ProgressBarCOA.Value = 0
        ProgressBarCOA.Maximum = 3
        ProgressBarCOA.Visible = True
        ' Delete goes to step 6 on success; on failure it returns to step 3 so the selection can
        ' be changed.
        If rbtnDeletePreAcq.Checked = True Then
            If pclsWProcessOtherInvestmentDisposal.gf_DeleteSelectedPreAcq(dgvList, cboEntity, ProgressBarCOA) Then
                ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                WizardStep0.NextTo(WizardStep6)
            Else
                WizardStep0.NextTo(WizardStep3)
            End If
        Else
            gf_GenerateJournal()
        End If
    End Sub
#End Region

#Region "Common function"
    Private Sub gf_GenerateJournal()
        ' Tracks whether a transaction is open so the Catch rolls back only an open one; each
        ' explicit rollback clears it. It stays True across the commit and the new BeginTrans.
        Dim blnInTrans As Boolean = False
        Try
            strJournalNo = ""
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' Clears rows already held for this entity and disposal date so a repeat import does
            ' not double them; on failure everything rolls back and the wizard returns to step 2.
            If pclsWProcessOtherInvestmentDisposal.gf_ClearDuplicateAssociateTB(cboEntity, DispDate) = False Then
                clsConnection.gf_RollbackTrans()
                blnInTrans = False
                WizardStep0.NextTo(WizardStep2)
                Exit Sub
            End If

            If pclsWProcessOtherInvestmentDisposal.gf_ImportDisposalTB(txtLocation, cboEntity, ProgressBarCOA, DispDate, cboGroup, txtPLCurRate, txtCurRate) = False Then
                clsConnection.gf_RollbackTrans()
                blnInTrans = False
                WizardStep0.NextTo(WizardStep2)
                Exit Sub
            Else
                ' Clearing and import are committed together, and a fresh transaction is opened
                ' for generating the journal.
                clsConnection.gf_CommitTrans()
                clsConnection.gf_BeginTrans()
            End If
            '''Change ProgressBar Value
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Value = ProgressBarCOA.Value + 1
            ' CInt rounds the percentage half to even, so "62.5" becomes 62 and "63.5" becomes 64;
            ' an empty box throws, and the Catch then rolls back the open transaction.
            If pclsWProcessOtherInvestmentDisposal.gf_GenerateJournal(cboEntity, cboGroup, dtpDate, CInt(numPercentage.Text), cboOtherInvestment, strJournalNo) Then
                ' Built in code and never placed on this form; it only carries the journal rows to
                ' the journal-entry form.
                Dim dgvResult As New FMerge_DataGridViewEntry
                Dim strAggregateCode As String = ""
                With dgvResult
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeColumns = False
                    .AllowUserToResizeRows = False
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                End With

                ' Sets up the grid columns; gf_GetJournalData fills cells 0, 1, 5 and 6 of them.
                pclsWProcessOBTB.gf_WizardAcqInitialize(dgvResult, cboEntity, Nothing, Nothing, 0, "", "")
                dgvResult.Enabled = False
                gf_GetJournalData(strJournalNo, dgvResult, strAggregateCode)
                ' Rolls back the journal just generated, so it exists only as rows in dgvResult.
                ' The read has to come before this line or the grid would be empty.
                clsConnection.gf_RollbackTrans()
                blnInTrans = False
                ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                WizardStep0.NextTo(WizardStep6)

                ' The journal form opens only when the journal had detail lines.
                If dgvResult.RowCount > 0 Then
                    Dim strDllClass As String = "ObreRix"
                    Dim strClass As String = "Trx_JournalEntry"
                    ' A relative path for LoadFrom is resolved against the current directory, not
                    ' the startup path.
                    Dim c As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(strDllClass & ".exe")
                    Dim frm As Form = Nothing, t As Type = Nothing
                    ' With throwOnError True a missing type throws rather than returning Nothing;
                    ' the outer Catch then shows the error.
                    t = c.GetType(strDllClass & "." & strClass, True, True)
                    If Not (t Is Nothing) Then
                        frm = CType(Activator.CreateInstance(t), Form)

                        frm.StartPosition = FormStartPosition.CenterScreen
                        ' Late-bound call; if gf_LoadWizardResult is missing or its parameters do
                        ' not match, it throws into the Catch, which does not roll back again
                        ' because blnInTrans is already False.
                        CallByName(frm, "gf_LoadWizardResult", CallType.Method, dgvResult, cboEntity, cboGroup, dtpDate, strAggregateCode)
                    End If
                End If
            Else
                ' A failed generation discards only the second transaction; the import committed
                ' earlier stays.
                clsConnection.gf_RollbackTrans()
                blnInTrans = False
                WizardStep0.NextTo(WizardStep2)
                WizardStep0.IsCancel = True
            End If
            ' Reached only by the two journal outcomes; the early Exit Sub paths return to step 2
            ' with the bar still visible.
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Visible = False
        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Visible = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads AggregateCode from the first header row of the journal, then adds one grid row per
    ''' detail line. COA_Code and Description go in cells 0 and 1, both tagged with Fin_COA_Code,
    ''' and Debit and Credit go in cells 5 and 6. Any exception stops the read silently, leaving the
    ''' rows added so far and sAggregateCode as the caller passed it.
    ''' </summary>
    Private Sub gf_GetJournalData(ByRef sFinJournalCode As String, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef sAggregateCode As String)
        Try
            Dim dsResult As DataSet, SQLstring As String

            ' Single quotes are doubled so the code stays inside the SQL literal, e.g. A'1 becomes
            ' A''1.
            SQLstring = "SELECT EntityCode, JournalDate, AggregateEntityCode, AggregateCode FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "'"
            dsResult = clsConnection.gf_ExecuteDataset(SQLstring)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAggregateCode = clsExtended.IsDBStrNull(.Rows(0).Item("AggregateCode"))
                        End If
                    End With
                End If
            End With

            '''this query show the details of accounting integration
            SQLstring = "SELECT Trx_Journal_Details.Fin_COA_Code, COA_Code, Description, Debit, Credit FROM Trx_Journal_Details WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                        "     Trx_Journal_Details.FIn_COA_Code = M_COA_LevelFour.Fin_COA_Code WHERE Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "'"
            ' The header result is no longer needed once the variable is reused for the detail
            ' query.
            dsResult.Dispose()
            dsResult = clsConnection.gf_ExecuteDataset(SQLstring)
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iCnt As Integer
                            For iCnt = 0 To .Rows.Count - 1
                                dgResult.Rows.Add()
                                With dgResult.Rows(dgResult.RowCount - 1)
                                    .Cells(0).Value = dsResult.Tables(0).Rows(iCnt).Item("COA_Code")
                                    .Cells(1).Value = dsResult.Tables(0).Rows(iCnt).Item("Description")
                                    .Cells(0).Tag = dsResult.Tables(0).Rows(iCnt).Item("Fin_COA_Code")
                                    .Cells(1).Tag = dsResult.Tables(0).Rows(iCnt).Item("Fin_COA_Code")
                                    .Cells(5).Value = dsResult.Tables(0).Rows(iCnt).Item("Debit")
                                    .Cells(6).Value = dsResult.Tables(0).Rows(iCnt).Item("Credit")
                                End With
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when FileInfo reports an existing file. A folder path such as the startup
    ''' folder gives False, and an empty or malformed path makes FileInfo throw, which also gives
    ''' False.
    ''' </summary>
    Public Shared Function gf_DetermineIfFileExists(ByVal sFileName As String, ByRef ErrorProvider As ErrorProvider, ByRef ErrorObject As Object) As Boolean
        Try
            Dim fInfo As New System.IO.FileInfo(sFileName)
            gf_DetermineIfFileExists = True

            If fInfo.Exists = False Then
                gf_DetermineIfFileExists = False
            End If
        Catch ex As Exception
            gf_DetermineIfFileExists = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Cancelling keeps the previous path, which starts out as the startup folder.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName
        End If
    End Sub
End Class
