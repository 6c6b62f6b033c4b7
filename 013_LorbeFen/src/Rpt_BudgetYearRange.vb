''' <summary>
''' Collects a from/to year range, a reporting period for the range and for the latest year, an
''' entity or reporting group, account level, plan, view and several flags, then passes those
''' controls to helper objects that validate them and generate the budget year-range report. On load
''' the helpers fill the lookups and the report list; on first show, saved settings are restored and
''' the user's view permission is checked, and the form closes if it is denied. Entity and group
''' exclude each other: choosing one clears and disables the other. The period lookups are refilled
''' whenever a year or the period/quarter/date choice changes, unless the transaction year type is
''' "Year". Processing runs two validations in turn before generating, and settings are saved on
''' closing when the save checkbox is ticked.
''' </summary>
Public Class Rpt_BudgetYearRange
    Inherits bsFormSingle
    Public pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Fills the report list grid and the group lookup on load.
    ''' </summary>
    Public pclsBudgetReport As New clsBudgetReport
    ''' <summary>
    ''' Fills the view lookup and performs the second validation step in ProcessClick.
    ''' </summary>
    Public pclsBudget_BS As New clsBudget_BS
    ''' <summary>
    ''' fMdiForm is a new, empty Form passed as the first argument to report generation;
    ''' ErrorProvider is shared by both validations and cleared when entity, group or a year is
    ''' edited.
    ''' </summary>
    Public fMdiForm As New Form, ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Holds pgTransactionYearType, which decides whether the period lookups are used at all, and
    ''' also generates the report.
    ''' </summary>
    Private pclsRptBudgetYearRange As New clsRptBudgetYearRange
    ''' <summary>
    ''' Used here only for the first validation in ProcessClick.
    ''' </summary>
    Private pclsRptBudgetBSYearRange As New clsRptBudgetBSYearRange

#Region "Form Closing"
    ''' <summary>
    ''' Saves the settings only when "save upon closing" is ticked. An exception is shown, and a
    ''' failed save never stops the form from closing.
    ''' </summary>
    Private Sub Rpt_BudgetYearRange_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.chkSaveUponClosing.Checked Then
                ' The controls themselves are passed, so their current state is what gets
                ' recorded; gf_SaveDataSet follows the per-form save.
                Call FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_BudgetYearRange(Me.Name, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.cboGroup, Me.cboEntity, cboLevel, cboPlan, Me.chkRemoveZero, Me.chkShowDetail, Me.chkPriorYear, Me.chkPercentage, Me.chkPreviousM, Me.dgReportList, cboAdjustmentGroup, chkActualEqualBudget, cboView, chkYearLeft, chkCustomDetailTotalOnly)
                Call FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing through the toolbar still raises FormClosing, so settings are saved on this path
    ''' too.
    ''' </summary>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "Form Loading"
    Private Sub Rpt_BudgetYearRange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This call must come first, because pgTransactionYearType is read from the same object
        ' right after it.
        Call pclsRptBudgetYearRange.gf_IntializeForm(Me.cboAdjustmentGroup, Me.cboEntity, Me.cboFromYear, Me.cboToYear, Me.lblReportingPeriod, Me.lblReportingPeriodLatestYr, Me.cboLevel, Me.cboPlan)
        Call pclsBudgetReport.gf_IntializeForm(Me.dgReportList, Me.cboGroup)
        Call pclsBudget_BS.gf_IntializeCboView(Me.cboView)
        ' When this changes the text, the group handler runs and re-enables the entity lookup.
        Me.cboGroup.Text = ""
        ' Year-only transactions have no periods or quarters, so both period lookups stay
        ' disabled; the year handlers skip refilling them under the same test.
        If pclsRptBudgetYearRange.pgTransactionYearType = "Year" Then
            Me.cboReportingPeriod.Enabled = False
            Me.cboReportingPeriodLatestYr.Enabled = False
        End If

        ' No handler in this class re-enables these two options.
        Me.chkPriorYear.Enabled = False
        Me.chkPriorYear.Checked = False
        Me.chkPreviousM.Checked = False
        Me.chkPreviousM.Enabled = False
        ' Runs the radio handler for the preselected choice so that, when a To year is already
        ' set, the period lookups match that choice from the start.
        If rdYearToDate.Checked Then
            rdCheck_Others(rdYearToDate, Nothing)
        End If

        If rdYearToPeriod.Checked Then
            rdCheck_Others(Me.rdYearToPeriod, Nothing)
        End If

        Call FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
    End Sub
    Private Sub Rpt_BudgetYearRange_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Restoring in Shown, after Load has filled the lookups, lets the restored values raise
        ' their change handlers; for example, restoring a group clears and disables the entity.
        Call FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        ' Opens the drop-down panel so any restored comparison options are visible.
        If Me.chkPriorYear.Checked Or Me.chkPercentage.Checked Or Me.chkPreviousM.Checked Then
            Me.Fmerge_DropDownPanel.IsOpen = True
        End If
        ' Closing from here still raises FormClosing, which saves settings if the save checkbox
        ' was restored as ticked.
        Dim pblnViewAllowed As Boolean = FMergeBusiness.clsData.gf_ValidateAllowViewForm("BudgetRpt", FMergeBusiness.clsData.UserGroupId, True)
        If Not pblnViewAllowed Then
            Me.Close()
        End If


    End Sub

#End Region

#Region "Combo Entry"
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Me.ErrorProvider.Clear()
        ' Text > "" is true for any non-empty text, including spaces, while the test below trims;
        ' so text of only spaces clears the group yet leaves it enabled. Actual-equals-budget and
        ' the adjustment group are hidden because they apply only to a group.
        If Me.cboEntity.Text > "" Then
            ' Clearing the group raises its TextChanged; with the group now blank, that handler
            ' re-enables the entity before the entity is handled below.
            Me.cboGroup.Text = ""
            Me.chkActualEqualBudget.Checked = False
            Me.chkActualEqualBudget.Visible = False
            Me.cboAdjustmentGroup.Text = ""
            Me.lblAdjustmentGroup.Visible = False
            Me.cboAdjustmentGroup.Visible = False
        End If
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
        Else
            Me.cboGroup.Enabled = False
        End If
    End Sub
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        Me.ErrorProvider.Clear()
        ' Mirrors the entity handler; choosing a group reveals the group-only options but leaves
        ' chkActualEqualBudget as it was.
        If Me.cboGroup.Text > "" Then
            Me.cboEntity.Text = ""
            Me.chkActualEqualBudget.Visible = True
            Me.lblAdjustmentGroup.Visible = True
            Me.cboAdjustmentGroup.Visible = True
        End If
        If Me.cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False
        End If
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetReportingCode").Visible = False
            .Columns("RptCode").HeaderText = "Reporting Code"
            .Columns("RptDesc").HeaderText = "Description"
            .Columns("RptDesc").Width = 105
        End With
    End Sub
    Private Sub cboAdjustmentGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAdjustmentGroup.DataCompleteBinding
        With Me.cboAdjustmentGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        Call cboYear_DataCompleteBinding(Me.cboFromYear)
    End Sub
    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        Call cboYear_DataCompleteBinding(Me.cboToYear)
    End Sub
    ''' <summary>
    ''' Both year lookups bind the same columns, so one routine formats either.
    ''' </summary>
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As DrateTix.FMerge_LookUp)
        With cboYearLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("StartDate").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With
    End Sub
    Private Sub cboFromYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear.TextChanged
        Call cboYearTextChanged()
    End Sub
    Private Sub cboToYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged
        ' The range period is refreshed first, then the latest-year period, which depends only on
        ' the To year and the radio choice.
        Call cboYearTextChanged()
        If pclsRptBudgetYearRange.pgTransactionYearType <> "Year" Then
            ' A blank To year clears and disables the latest-year period.
            If Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriodLatestYr.Enabled = False
                Me.cboReportingPeriodLatestYr.Text = ""
            Else
                Call pclsRptBudgetYearRange.gf_IntializeReportingPeriodCurrentYr(Me.cboToYear, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.cboReportingPeriodLatestYr, Me.lblReportingPeriodLatestYr)
                Me.cboReportingPeriodLatestYr.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The range period is refilled only when both years are set; for example, clearing the From
    ''' year while the To year is set clears and disables the range period but leaves the
    ''' latest-year period untouched.
    ''' </summary>
    Private Sub cboYearTextChanged()
        Me.ErrorProvider.Clear()
        If pclsRptBudgetYearRange.pgTransactionYearType <> "Year" Then
            If Me.cboFromYear.Text.Trim = "" Or Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriod.Enabled = False
                Me.cboReportingPeriod.Text = ""
            End If

            If Me.cboFromYear.Text.Trim <> "" And Me.cboToYear.Text.Trim <> "" Then
                Call pclsRptBudgetYearRange.gf_IntializeReportingPeriod(Me.cboFromYear, Me.cboToYear, Me.cboReportingPeriod, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.lblReportingPeriod)
                Me.cboReportingPeriod.Enabled = True
            End If
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboReportingPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriod.DataCompleteBinding
        With Me.cboReportingPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup returns either a quarter code or a fiscal period, and its grid columns
            ' differ between the two, so formatting is chosen by ReturnValue; any other value
            ' leaves the grid as bound.
            Select Case Me.cboReportingPeriod.ReturnValue
                Case "Fin_Quater_Code"
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub
    Private Sub cboReportingPeriodLatestYr_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriodLatestYr.DataCompleteBinding
        With Me.cboReportingPeriodLatestYr.frmLookUpDGV.dgvLookUp
            Select Case Me.cboReportingPeriodLatestYr.ReturnValue
                Case "Fin_Quater_Code"
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With Me.cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "Data Grid View Entry"
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' The column is matched by position, not by name, so reordering the grid's columns changes
        ' which column triggers this; a click there unticks Select on every row.
        Select Case e.ColumnIndex
            Case 11
                For I As Integer = 0 To dgReportList.RowCount - 1
                    Me.dgReportList.Rows(I).Cells("Select").Value = False
                Next
        End Select
    End Sub
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        ' Any value change clears the description error text on every row, so old markers go once
        ' the user edits; exceptions are discarded.
        Try
            For I As Integer = 0 To Me.dgReportList.RowCount - 1
                Me.dgReportList.Rows(I).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_BudgetYearRange_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Runs on hiding as well as showing, and ticks Select on the first row so a report is
        ' chosen by default.
        If dgReportList.RowCount > 0 Then
            Me.dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub
#End Region

#Region "Others"
    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        With Me.cboPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub
    Private Sub cboView_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding
        With Me.cboView.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    Public Sub rdCheck_Others(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToQuarter.CheckedChanged, rdYearToDate.CheckedChanged
        ' Acts only when the button becomes checked, because unchecking the previous button raises
        ' CheckedChanged too; a switch therefore refreshes only once.
        Dim rdCheck As RadioButton = DirectCast(sender, RadioButton)
        If rdCheck.Checked = True Then
            ' The To-year handler ignores its arguments and re-runs both period refreshes for the
            ' new choice.
            Call cboToYear_TextChanged(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "Process Report"
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' A new thread is created on each click, but it is started only after both validations
        ' pass.
        Dim ThreadProcessBar As Threading.Thread = Nothing
        ThreadProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Dim pintStatus As Integer
        Try
            pintStatus = 0
            ' pintStatus starts at 0 and is passed both to this validator and later to report
            ' generation.
            Dim pblnResult As Boolean = pclsRptBudgetBSYearRange.gf_Validate(ErrorProvider _
                                            , Me.cboFromYear, Me.cboToYear, Me.cboReportingPeriod _
                                            , cboReportingPeriodLatestYr, cboGroup, cboEntity, Me.cboLevel _
                                            , Me.cboPlan, Me.dgReportList, pintStatus)
            If pblnResult Then
                ' Runs only if the first validation passed, so the first set of errors is shown
                ' alone.
                Dim pblnGenReport As Boolean = Me.pclsBudget_BS.gf_Validate(Me.ErrorProvider, Me.cboAdjustmentGroup, Me.chkActualEqualBudget, Me.cboView)
                If pblnGenReport Then
                    Me.Cursor = Cursors.WaitCursor
                    ThreadProcessBar.Priority = Threading.ThreadPriority.Highest
                    ' A background thread does not keep the process alive if the application exits
                    ' while it runs.
                    ThreadProcessBar.IsBackground = True
                    ThreadProcessBar.Start()
                    ' Year-to-period and year-to-date share one call that passes rdYearToPeriod,
                    ' while year-to-quarter passes rdYearToQuarter; the buttons exclude each
                    ' other, so at most one of the two calls runs.
                    If rdYearToPeriod.Checked Or rdYearToDate.Checked Then
                        Call pclsRptBudgetYearRange.gf_ProcessReportYearRange(Me.fMdiForm, New MelbeTor.Rpt_Container, Me.cboFromYear, Me.cboToYear, Me.cboReportingPeriod, Me.cboReportingPeriodLatestYr, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToPeriod, pintStatus, Me.chkPriorYear, Me.chkPercentage, Me.chkPreviousM, Me.cboAdjustmentGroup, Me.chkActualEqualBudget, Me.cboView, Me.cboPlan.Text("Fin_BudgetPlan_Code"), Me.chkYearLeft, chkCustomDetailTotalOnly)
                    End If
                    If rdYearToQuarter.Checked Then
                        Call pclsRptBudgetYearRange.gf_ProcessReportYearRange(Me.fMdiForm, New MelbeTor.Rpt_Container, Me.cboFromYear, Me.cboToYear, Me.cboReportingPeriod, Me.cboReportingPeriodLatestYr, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToQuarter, pintStatus, Me.chkPriorYear, Me.chkPercentage, Me.chkPreviousM, Me.cboAdjustmentGroup, Me.chkActualEqualBudget, Me.cboView, Me.cboPlan.Text("Fin_BudgetPlan_Code"), Me.chkYearLeft, chkCustomDetailTotalOnly)
                    End If

                    Me.Cursor = Cursors.Default
                    ' Stops the loading circle, and DoEvents lets pending UI messages run so the
                    ' change shows at once.
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
            ' On failure the cursor is reset, the loading circle stopped and the error shown.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

    Private Sub chkActualEqualBudget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActualEqualBudget.CheckedChanged
        ' Actual-equals-budget and the adjustment group exclude each other: ticking clears and
        ' locks the adjustment group, and unticking only unlocks it.
        If Me.chkActualEqualBudget.Checked = True Then
            Me.cboAdjustmentGroup.Enabled = False
            Me.cboAdjustmentGroup.Text = ""
        Else
            Me.cboAdjustmentGroup.Enabled = True
        End If
    End Sub

#Region "CheckBox Prior Year/ This Year/ Percent"
    Private Sub chkPriorYear_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPriorYear.CheckedChanged
        ' Ticking any of the three comparison options sets the view to ParameterID "100" and locks
        ' it. Unticking one re-enables the view only when the other two are also off; for example,
        ' with prior year and percentage ticked, unticking prior year leaves the view locked and
        ' on its current value.
        If Me.chkPriorYear.Checked Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        ElseIf Me.chkPreviousM.Checked Or Me.chkPercentage.Checked Then
            Me.cboView.Enabled = False
        Else
            Me.cboView.Enabled = True
        End If
    End Sub
    Private Sub chkPreviousM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPreviousM.CheckedChanged
        ' Same rule as for prior year: ticking resets and locks the view, and unticking unlocks it
        ' only when prior year and percentage are off.
        If Me.chkPreviousM.Checked Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        ElseIf Me.chkPriorYear.Checked Or Me.chkPercentage.Checked Then
            Me.cboView.Enabled = False
        Else
            Me.cboView.Enabled = True
        End If
    End Sub
    Private Sub chkPercentage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPercentage.CheckedChanged
        ' Same rule again: ticking resets and locks the view, and unticking unlocks it only when
        ' prior year and previous month are off.
        If Me.chkPercentage.Checked Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        ElseIf Me.chkPriorYear.Checked Or Me.chkPreviousM.Checked Then
            Me.cboView.Enabled = False
        Else
            Me.cboView.Enabled = True
        End If
    End Sub
#End Region
End Class
