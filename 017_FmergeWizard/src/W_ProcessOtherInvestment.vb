' A wizard in which the user picks an entity, an investing company and a period, and the form
' fills in the share percentage and the investment cost. On the third step it generates an
' other-investment journal inside a database transaction and copies that journal's lines into a
' read-only grid. It then rolls the transaction back and passes the grid to a journal entry form
' that it loads by reflection, so the journal is only previewed here. The field strJournalNo is
' passed to the business class when the journal is generated and is then used as the key for
' reading the journal back.
Imports FMergeBusiness

Public Class W_ProcessOtherInvestment
    Dim pclsWProcessOtherInvestment As New clsWProcessOtherInvestment
    Dim pclsWComputationMinorityInterestPL As New clsWComputationMinorityInterestPL
    Dim pclsPeriod As New clsPeriod
    Dim strJournalNo As String
    Dim pclsCommon As New clsCommon

    Dim gclsError As New clsError
    Dim pclsJournal As New clsJournalEntry
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB        ''This for Acqusition Class

#Region "Form Common"
    Private Sub W_ProcessAssociate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The business classes fill the combo boxes and date picker. The other-investment class
        ' also sets pgTransactionYearType, which cboPeriod_DataCompleteBinding uses to choose
        ' which period columns to show.
        pclsWProcessOtherInvestment.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, Nothing, lblPeriod)
        pclsWComputationMinorityInterestPL.gf_IntializeForm(cboOtherInvestmentPL, cboOtherInvestmentBS)
        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub
#End Region

#Region "LoopkupDataGridView Data Binding"
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The period lookup has different columns depending on the transaction year type. For "Year"
    ''' it shows the fiscal year, and for "Quarter" it only relabels the quarter column. Any other
    ''' value falls through to the fiscal period layout, which also hides RowNo.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessOtherInvestment.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessOtherInvestment.pgTransactionYearType = "Quarter" Then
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

    ''' <summary>
    ''' A single handler serves both the profit-and-loss and the balance-sheet account lookups. The
    ''' sender is cast to the lookup control so that whichever grid raised the event is the one
    ''' formatted.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOtherInvestmentBS.DataCompleteBinding, cboOtherInvestmentPL.DataCompleteBinding
        Dim pclsLookup As DrateTix.FMerge_LookUpDGV

        pclsLookup = sender
        With pclsLookup.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub
#End Region

#Region "Combo Box Events"
    Private Sub cboGroup_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating, cboEntity.Validating
        ' Percentage and cost depend on the investing company, the entity and, for the percentage,
        ' the period. Both boxes are disabled, so this is where they get their values. Nothing is
        ' looked up until the entity, an investing company and a period are chosen.
        If cboEntity.Text("Fin_Entity_Main_Code") = "" OrElse cboGroup.Text("Fin_Entity_Main_Code") = "" OrElse cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        Me.numPercentage.Text = pclsWProcessOtherInvestment.gf_ShareHolderPercentage(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
        Me.numCostInvestment.Text = pclsWProcessOtherInvestment.gf_InvestmentCost(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The journal date follows the end date of the chosen period. The percentage is then
        ' recomputed because it depends on the period. With no period chosen, both are left as
        ' they are.
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

        'Call validation
        cboGroup_Validating(cboGroup, e)
    End Sub
#End Region

#Region "Wizard Step Common"
    ''' <summary>
    ''' Only the first missing value gets an error mark: the entity is checked before the investing
    ''' company. Setting IsValidating to False keeps the wizard on step 2.
    ''' </summary>
    Private Sub WizardStep2_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ErrorProvider.Clear()

        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardStep2.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardStep2.IsValidating = False
        Else
            WizardStep2.IsValidating = True
        End If
    End Sub
#End Region

#Region "Wizard Step3"
    ''' <summary>
    ''' The maximum of 3 matches the steps in gf_GenerateJournal. The bar is raised to 1 before the
    ''' transaction starts and to 2 after the preview is built, then reset to 0 and hidden.
    ''' </summary>
    Private Sub WizardStep3_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardStep3.ShowFromNext
        Try
            ProgressBarCOA.Visible = False
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Maximum = 3
            ProgressBarCOA.Visible = True

            gf_GenerateJournal()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Generate Journal"
    Private Sub gf_GenerateJournal()
        Dim dgResult As DrateTix.FMerge_DataGridViewEntry
        Dim sAggregateCode As String
        Dim blnInTrans As Boolean = False

        Try
            ' The number is cleared so that a journal number from an earlier run is never used to
            ' read back lines.
            strJournalNo = ""   'Baser on this variable to delete

            Me.ProgressBarCOA.Value += 1
            clsConnection.gf_BeginTrans()
            ' The flag records whether a transaction is open, so the catch block rolls back only
            ' when nothing has rolled back yet.
            blnInTrans = True

            If pclsWProcessOtherInvestment.gf_GenerateJournal(cboEntity, cboGroup, dtpDate, numPercentage.Text, cboOtherInvestmentPL, cboOtherInvestmentBS, strJournalNo) Then
                ''Generate Common DG with Acquisition Journal of Associate Company
                dgResult = New DrateTix.FMerge_DataGridViewEntry
                sAggregateCode = ""
                With dgResult
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeColumns = False
                    .AllowUserToResizeRows = False
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                End With
                ' The grid gets the acquisition layout for the chosen entity. gf_GetJournalData
                ' relies on this layout, writing into cells 0, 1, 5 and 6.
                pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity)
                dgResult.Enabled = False
                Call gf_GetJournalData(strJournalNo, dgResult, sAggregateCode)

                ' The generated journal is read back before this rollback, so the grid keeps the
                ' lines even though the transaction that wrote them is undone.
                clsConnection.gf_RollbackTrans()
                blnInTrans = False

                Me.ProgressBarCOA.Value += 1
                If dgResult.RowCount > 0 Then
                    Dim strAssembly As String = "ObreRix"
                    Dim objGroup As String = "Trx_JournalEntry"
                    Dim pclsAssembly As System.Reflection.Assembly
                    Dim pclsClassType As Type
                    ' The assembly is loaded from a file named after strAssembly with ".exe"
                    ' appended. Because GetType is called with throwOnError True and ignoreCase
                    ' True, a missing type raises an exception that the catch block reports,
                    ' rather than returning Nothing.
                    pclsAssembly = System.Reflection.Assembly.LoadFrom(strAssembly + ".exe")
                    Dim frm As System.Windows.Forms.Form = Nothing
                    pclsClassType = pclsAssembly.GetType(strAssembly + "." + objGroup, True, True)
                    If Not pclsClassType Is Nothing Then
                        frm = Activator.CreateInstance(pclsClassType)

                        frm.StartPosition = FormStartPosition.CenterScreen
                        ' CallType 1 invokes gf_LoadWizardResult as a method, passing the preview
                        ' grid, the selections, the date and the aggregate code. This wizard then
                        ' closes, and nothing is opened when the journal produced no lines.
                        CallByName(frm, "gf_LoadWizardResult", 1, dgResult, Me.cboEntity, Me.cboGroup, Me.dtpDate, sAggregateCode)
                        Me.Close()
                    End If
                End If
            Else
                clsConnection.gf_RollbackTrans()
                blnInTrans = False

                ' When generation fails, the transaction is rolled back and the wizard returns to
                ' step 2 so the user can change the selections.
                WizardStep0.NextTo(Me.WizardStep2)
            End If

            Me.ProgressBarCOA.Value = 0
            Me.ProgressBarCOA.Visible = False
        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            Me.ProgressBarCOA.Value = 0
            Me.ProgressBarCOA.Visible = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the generated journal in two queries. The header supplies AggregateCode, taken from
    ''' the first row only. The detail lines are joined to the level-four chart of accounts to get
    ''' each account's code and description. If the journal number matches nothing, the grid stays
    ''' empty and sAggregateCode keeps the value the caller passed in.
    ''' </summary>
    Private Sub gf_GetJournalData(ByRef sFinJournalCode As String, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef sAggregateCode As String)
        Dim strSQL As String
        Dim voData As DataSet
        Dim brwResult As DataGridViewRow
        Dim intCnt As Integer

        Try
            ' Single quotes in the journal code are doubled so the value stays inside its SQL
            ' string literal.
            strSQL = "SELECT EntityCode, JournalDate, AggregateEntityCode, AggregateCode FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "'"
            voData = clsConnection.gf_ExecuteDataset(strSQL)
            With voData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sAggregateCode = clsExtended.IsDBStrNull(.Rows(0).Item("AggregateCode"))
                        End If
                    End With
                End If
            End With


            strSQL = "SELECT Trx_Journal_Details.Fin_COA_Code, COA_Code, Description, Debit, Credit FROM Trx_Journal_Details WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) " & _
                "ON      Trx_Journal_Details.FIn_COA_Code = M_COA_LevelFour.Fin_COA_Code WHERE Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "'"
            ' The header dataset is disposed before the variable is reused for the detail query.
            voData.Dispose()
            voData = clsConnection.gf_ExecuteDataset(strSQL)

            With voData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dgResult.Rows.Add()
                                ' AllowUserToAddRows is False, so there is no placeholder new row,
                                ' and the row just added is always the last one, at RowCount minus
                                ' 1.
                                brwResult = dgResult.Rows.Item(dgResult.RowCount - 1)
                                brwResult.Cells(0).Value = .Rows(intCnt).Item("COA_Code")
                                brwResult.Cells(1).Value = .Rows(intCnt).Item("Description")
                                ' Both visible cells carry the internal account key in Tag, while
                                ' the cells themselves show the account code and description.
                                brwResult.Cells(0).Tag = .Rows(intCnt).Item("Fin_COA_Code")
                                brwResult.Cells(1).Tag = .Rows(intCnt).Item("Fin_COA_Code")

                                brwResult.Cells(5).Value = .Rows(intCnt).Item("Debit")
                                brwResult.Cells(6).Value = .Rows(intCnt).Item("Credit")
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The exception is rethrown so that gf_GenerateJournal's handler rolls back the open
            ' transaction and reports the error.
            Throw
        End Try
    End Sub
#End Region
End Class
