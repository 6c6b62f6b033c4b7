' Runs the associate or JV equity share-of-result wizard: the user picks an entity, an investing
' company, a period and three accounts, then a journal is built and passed to the journal entry
' screen. The form name decides which account set fills the three account lookups, so a form that
' inherits this class under another name gets the JV equity accounts. Choosing a period sets the
' journal date and then re-runs the investing-company check, which refreshes the percentage and
' investment cost. Step 2 checks the selections before the wizard moves on. Step 3 builds the
' journal into a grid that is never shown and hands that grid to the journal form.
Imports FMergeBusiness

''' <summary>
''' Share of result of associates. W_ProcessJVEquity inherits it; the form name chooses the
''' associates or the JV equity accounts.
''' </summary>
Public Class W_ProcessAssociate
    Dim pclsWProcessAssociate As New clsWProcessAssociate
    Dim pclsPeriod As New clsPeriod
    Dim pclsJournal As New clsJournalEntry
    ''' <summary>
    ''' Used only to give the result grid its wizard column layout.
    ''' </summary>
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB        ''This for Acqusition Class

#Region "Form Common"
    Private Sub W_ProcessAssociate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the group, entity and period lookups and the period label.
        pclsWProcessAssociate.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, Nothing, lblPeriod)
        ' The first argument is True only when the form is named W_ProcessAssociate; any other
        ' name gets the JV equity accounts.
        pclsWProcessAssociate.gf_IntializeForm(Me.Name = "W_ProcessAssociate", cboInvestmentCOA, cboPnlCOA, cboTaxCOA)
        pclsJournal.gf_RetrieveRecord(dtpDate)
    End Sub
#End Region

#Region "LoopkupDataGridView Data Binding"
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            ' Columns are looked up by name. A column missing from the lookup data makes these
            ' lines fail.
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

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Each year type returns different columns, so each layout touches only its own
            ' columns. The quarter layout hides just the period code.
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

    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestmentCOA.DataCompleteBinding, cboPnlCOA.DataCompleteBinding, cboTaxCOA.DataCompleteBinding
        Dim pclsLookup As DrateTix.FMerge_LookUpDGV

        ' One handler serves all three account lookups, so the grid is reached through the control
        ' that raised the event.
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
    Private Sub cboGroup_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboGroup.Validating
        ' Nothing is looked up until the entity, an investing company and a period are chosen.
        If cboEntity.Text("Fin_Entity_Main_Code") = "" OrElse cboGroup.Text("Fin_Entity_Main_Code") = "" OrElse cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' The percentage depends on the period, but the investment cost is read from the group and
        ' entity codes alone.
        Me.numPercentage.Text = pclsWProcessAssociate.gf_ShareHolderPercentage(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
        Me.numCostInvestment.Text = pclsWProcessAssociate.gf_InvestmentCost(cboGroup.Text("Fin_Entity_Main_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        ' The journal date defaults to the period's end date. The group check is run again
        ' afterwards so that the percentage matches the new period.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")

        'Call validation
        cboGroup_Validating(cboGroup, e)
    End Sub
#End Region

#Region "Wizard Step Common"
    Private Sub WizardStep2_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ' Errors are cleared first, and only the first failing check sets an error and keeps the
        ' wizard on this step.
        ErrorProvider.Clear()

        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardStep2.IsValidating = False
        ElseIf cboGroup.Text = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
            WizardStep2.IsValidating = False
        ElseIf cboInvestmentCOA.Text.Trim = "" Or cboPnlCOA.Text.Trim = "" Or cboTaxCOA.Text.Trim = "" Then
            ' The error always sits on the investment lookup, even when only the profit-and-loss
            ' or tax account is blank. The message key follows the form name.
            ErrorProvider.SetError(cboInvestmentCOA, clsError.resourcesError.GetString(IIf(Me.Name = "W_ProcessAssociate", "MissingAssociatesCOA", "MissingJVEquityCOA")))
            WizardStep2.IsValidating = False
        Else
            WizardStep2.IsValidating = True
        End If
    End Sub
#End Region

#Region "Wizard Step3"
    Private Sub WizardStep3_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardStep3.ShowFromNext
        Try
            ' The bar is hidden while it is reset, so it restarts from empty at 0 of 3.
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

        Try
            ' The bar reaches 1 of 3 here and 2 of 3 after a successful generation. It is reset to
            ' 0 when generation ends without an error.
            Me.ProgressBarCOA.Value += 1
            dgResult = New DrateTix.FMerge_DataGridViewEntry
            With dgResult
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity)
            ' The grid only carries the generated lines to the journal form, so it is disabled
            ' against edits.
            dgResult.Enabled = False

            ' The business class fills the grid from the selections and the percentage text. A
            ' False result sends the wizard back to step 2.
            If pclsWProcessAssociate.gf_GenerateJournal(cboEntity, cboGroup, dtpDate, numPercentage.Text, cboInvestmentCOA, cboPnlCOA, cboTaxCOA, dgResult, True) Then
                Me.ProgressBarCOA.Value += 1
                ' The journal screen is opened only when at least one line was produced. With no
                ' lines the wizard stays where it is.
                If dgResult.RowCount > 0 Then
                    Dim strAssembly As String = "ObreRix"
                    Dim objGroup As String = "Trx_JournalEntry"
                    Dim pclsAssembly As System.Reflection.Assembly
                    Dim pclsClassType As Type
                    ' A relative path is resolved against the process's current directory.
                    pclsAssembly = System.Reflection.Assembly.LoadFrom(strAssembly + ".exe")
                    Dim frm As System.Windows.Forms.Form = Nothing
                    ' With throwOnError True, a missing type raises an exception instead of
                    ' returning Nothing. The exception is caught below, and the wizard then stays
                    ' open.
                    pclsClassType = pclsAssembly.GetType(strAssembly + "." + objGroup, True, True)
                    If Not pclsClassType Is Nothing Then
                        frm = Activator.CreateInstance(pclsClassType)

                        frm.StartPosition = FormStartPosition.CenterScreen
                        ' CallType 1 is a method call. The journal form receives the grid together
                        ' with the entity, group and date controls.
                        CallByName(frm, "gf_LoadWizardResult", 1, dgResult, Me.cboEntity, Me.cboGroup, Me.dtpDate)
                        ' The wizard closes once the result has been passed to the journal form.
                        Me.Close()
                    End If
                End If
            Else
                ' Generation failed, so the user is returned to the selection step to change the
                ' inputs.
                WizardStep0.NextTo(Me.WizardStep2)
            End If

            Me.ProgressBarCOA.Value = 0
            Me.ProgressBarCOA.Visible = False
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
