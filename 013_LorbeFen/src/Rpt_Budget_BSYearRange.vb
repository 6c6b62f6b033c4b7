' Collects a year range, reporting periods, a group or an entity, level, plan, view and report
' choices, then produces a budget report over that range. Two helper objects share the work:
' pclsRptBudgetBSYearRange fills the year, period, entity and plan lookups, validates them and
' runs the report, while pclsBudget_BS fills the report grid, group and view lookups and validates
' the adjustment options. Text-changed handlers keep entity and group mutually exclusive and
' enable the period lookups only once the needed years are chosen. Load fills the lookups, Shown
' then restores saved settings and checks access, and closing can save the settings again.
Option Explicit On

Imports FMergeBusiness

Public Class Rpt_Budget_BSYearRange

    ''' <summary>
    ''' Helper for the report grid, group and view lookups, and for the second validation step in
    ''' ProcessClick.
    ''' </summary>
    Private pclsBudget_BS As New clsBudget_BS
    ''' <summary>
    ''' This is a separate, never-shown Form, passed to the report as its parent.
    ''' </summary>
    Private fMdiForm As New Form
    ''' <summary>
    ''' Shared by both validation calls in ProcessClick; every text-changed handler on the lookups
    ''' clears it so old error marks vanish once the user edits.
    ''' </summary>
    Public ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Helper for the year, period, entity, level and plan lookups, and for the first validation
    ''' and the report run; its pgTransactionYearType decides whether reporting periods apply at
    ''' all.
    ''' </summary>
    Private pclsRptBudgetBSYearRange As New clsRptBudgetBSYearRange

    'Button "preview etc.."
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The thread is built up front but started only after both validations pass, so a failed
        ' validation leaves it unstarted.
        Dim thrd As System.Threading.Thread = Nothing
        thrd = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            ' Starts at 0 and is passed to gf_Validate and then to gf_ProcessReportYearRange.
            Dim pintMonth As Integer = 0
            If Me.pclsRptBudgetBSYearRange.gf_Validate(ErrorProvider, cboFromYear, cboToYear, cboReportingPeriod, cboReportingPeriodLatestYr,
                                cboGroup, cboEntity, cboLevel, cboPlan, dgReportList, pintMonth) = True Then
                ' Runs only after the range, period, group, entity, level, plan and report-list
                ' checks pass, so the adjustment, actual-equals-budget and view checks add to
                ' them.
                If Me.pclsBudget_BS.gf_Validate(ErrorProvider, cboAdjustmentGroup, chkActualEqualBudget, cboView) = True Then
                    Me.Cursor = Cursors.WaitCursor
                    thrd.Priority = Threading.ThreadPriority.Highest
                    ' A background thread does not keep the process alive if the form or
                    ' application closes while it runs.
                    thrd.IsBackground = True
                    thrd.Start()

                    ' The report is built on the UI thread while the started thread runs alongside
                    ' it; a new Rpt_Container is created for each run.
                    Me.pclsRptBudgetBSYearRange.gf_ProcessReportYearRange(fMdiForm, New MelbeTor.Rpt_Container, cboFromYear, cboToYear, cboReportingPeriod,
                                                                cboReportingPeriodLatestYr, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel,
                                                                pintMonth, chkPriorYear, chkPercentage, chkPreviousM, cboPlan,
                                                                cboAdjustmentGroup, chkActualEqualBudget, cboView, chkYearLeft, chkCustomDetailTotalOnly)
                    Me.Cursor = Cursors.Default
                    ' Lets pending window messages run before the loading circle is switched off.
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ' On failure the cursor is restored, the loading circle stopped and the error shown.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

#Region "Form Function"
    Private Sub Rpt_Budget_BSYearRange_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                ' Settings are written only when the save-upon-closing box is ticked; a failure is
                ' reported but does not cancel the close.
                clsRptFormSetting.gs_Save_Rpt_Budget_BSYearRange(Me.Name, cboGroup, cboEntity, cboLevel, cboPlan, chkRemoveZero, chkShowDetail, chkPriorYear, chkPercentage, chkPreviousM,
                                                                     dgReportList, cboAdjustmentGroup, chkActualEqualBudget, cboView, chkYearLeft, chkCustomDetailTotalOnly)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub Rpt_Budget_BSYearRange_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' The year-range helper fills its lookups first; pgTransactionYearType, read just
            ' below, is tested after this call.
            Me.pclsRptBudgetBSYearRange.gf_IntializeForm(cboAdjustmentGroup, cboEntity, cboFromYear, cboToYear, lblReportingPeriod, lblReportingPeriodLatestYr, cboLevel, cboPlan)
            Me.pclsBudget_BS.gf_IntializeForm(Me.dgReportList, cboGroup)
            Me.pclsBudget_BS.gf_IntializeCboView(cboView)
            ' Clearing the group text fires cboInvestingCo_TextChanged, which re-enables cboEntity
            ' if the text actually changed.
            Me.cboGroup.Text = ""


            '03.07.08 disable the reporting period lookups
            'if TransactionYear property that extract from database is "Year"
            If Me.pclsRptBudgetBSYearRange.pgTransactionYearType = "Year" Then
                cboReportingPeriod.Enabled = False
                cboReportingPeriodLatestYr.Enabled = False
            End If

            '28.07.08 disable Prior Year and Previous Month, reserved for future use.
            chkPriorYear.Enabled = False
            ' Both boxes are unchecked as well as disabled so that their CheckedChanged handlers
            ' do not leave cboView disabled at start.
            chkPriorYear.Checked = False

            chkPreviousM.Checked = False
            chkPreviousM.Enabled = False

            Call clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Rpt_Budget_BSYearRange_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        '08.07.08 Added to load previous form setting from DB if user checked save upon closing in report
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

        ' Shown runs after Load, so any restored ticks on these boxes open the drop-down panel
        ' that holds them.
        If chkPriorYear.Checked Or chkPercentage.Checked Or chkPreviousM.Checked Then Fmerge_DropDownPanel.OpenDropDown()

        ' The access check comes last, so a user without rights sees the form briefly before it
        ' closes.
        If clsData.gf_ValidateAllowViewForm("BudgetRpt", clsData.UserGroupId, True) = False Then Me.Close()
    End Sub

#End Region

#Region "Combo Box , DataBingCompet, TextChanged "
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ErrorProvider.Clear()

        ' Any non-empty text, even a single space, passes this test, while the Trim test below
        ' treats a space as empty; for " " the group is cleared yet stays enabled.
        If cboEntity.Text > "" Then
            ' Clearing the group fires its own text-changed handler, which enables cboEntity; this
            ' handler then disables cboGroup below, so the entity stays editable and the group
            ' locked.
            cboGroup.Text = ""
            chkActualEqualBudget.Checked = False
            chkActualEqualBudget.Visible = False

            ' Adjustment group and actual-equals-budget apply only to a group, so they are cleared
            ' and hidden when an entity is chosen.
            cboAdjustmentGroup.Text = ""
            lblAdjustmentGroup.Visible = False
            cboAdjustmentGroup.Visible = False
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ErrorProvider.Clear()
        If cboGroup.Text > "" Then
            ' Clearing the entity fires cboEntity_TextChanged, which sees empty text and only
            ' enables cboGroup, so the adjustment controls shown next stay visible.
            cboEntity.Text = ""

            chkActualEqualBudget.Visible = True
            lblAdjustmentGroup.Visible = True
            cboAdjustmentGroup.Visible = True
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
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

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetReportingCode").Visible = False
            .Columns("RptCode").HeaderText = "Reporting Code"
            .Columns("RptDesc").HeaderText = "Description"
            .Columns("RptDesc").Width = 105
        End With
    End Sub

    Private Sub cboAdjustmentGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAdjustmentGroup.DataCompleteBinding
        With cboAdjustmentGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        Me.cboYear_DataCompleteBinding(cboFromYear)
    End Sub

    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        Me.cboYear_DataCompleteBinding(cboToYear)
    End Sub

    ''' <summary>
    ''' Shared by the from-year and to-year lookups, which list the same columns.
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
        Me.cboYearTextChanged()
    End Sub

    Private Sub cboToYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged
        Me.cboYearTextChanged()

        ' With a "Year" transaction type the period lookups were disabled in Load and are left
        ' untouched here.
        If Me.pclsRptBudgetBSYearRange.pgTransactionYearType <> "Year" Then
            If Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriodLatestYr.Enabled = False
                Me.cboReportingPeriodLatestYr.Text = ""
            Else
                ' The latest-year period list depends only on the to-year, so it is refilled on
                ' each to-year change; an empty to-year clears and disables it.
                Me.pclsRptBudgetBSYearRange.gf_IntializeReportingPeriodCurrentYr(Me.cboToYear, Me.cboReportingPeriodLatestYr)
                Me.cboReportingPeriodLatestYr.Enabled = True
            End If
        End If
    End Sub

    Private Sub cboYearTextChanged()
        ErrorProvider.Clear()

        If Me.pclsRptBudgetBSYearRange.pgTransactionYearType <> "Year" Then
            ' Example: from-year set and to-year blank clears and disables the period; once both
            ' are set the branch below refills and enables it.
            If Me.cboFromYear.Text.Trim = "" Or Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriod.Enabled = False
                Me.cboReportingPeriod.Text = ""
            End If

            If Me.cboFromYear.Text.Trim <> "" And Me.cboToYear.Text.Trim <> "" Then
                'initialise reporting period
                Me.pclsRptBudgetBSYearRange.gf_IntializeReportingPeriod(Me.cboFromYear, Me.cboToYear, Me.cboReportingPeriod)
                Me.cboReportingPeriod.Enabled = True
            End If
        End If
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        With cboPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub

    Private Sub cboView_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding
        With cboView.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "Grid View Cell Click - Format Type"

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' Only column 0 is handled: clicking a cell there, header included, first resets Select to
        ' False on every row.
        Select Case e.ColumnIndex
            Case 0
                For mintIndex As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(mintIndex).Cells("Select").Value = False
                Next
        End Select
    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            ' Each value change clears the error text on every row's description cell, not only
            ' the edited one; any error in the loop is ignored.
            For mintIndex As Integer = 0 To Me.dgReportList.RowCount - 1
                Me.dgReportList.Rows(mintIndex).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
            ' did nothing
        End Try
    End Sub

    Private Sub Rpt_Budget_BSYearRange_VisibleChanged(sender As Object, e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Runs on each visibility change, hiding included, and ticks Select on the first row
        ' whenever the grid has rows.
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub

#End Region

#Region "AdjGroup Visible, Enable and other followed Function"
    'if checked, enabled property of cboAdjustmentGroup become False
    Private Sub chkActualEqualBudget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActualEqualBudget.CheckedChanged
        If chkActualEqualBudget.Checked = True Then
            ' The adjustment group is cleared as well as disabled, so no stale group is passed to
            ' validation or the report.
            cboAdjustmentGroup.Text = ""
            cboAdjustmentGroup.Enabled = False
        Else
            cboAdjustmentGroup.Enabled = True
        End If
    End Sub

    'Remark (12.09.09)
    '1) No more disable vice versa feature.
    '2) Reinclude Percentage to and fro disable feature.
    Private Sub chkPriorYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPriorYear.CheckedChanged
        ' Prior year, previous month and percentage share one rule: while any of the three is
        ' ticked, cboView is disabled, and ticking one also sets it through ReturnID with "100".
        If Me.chkPriorYear.Checked = True Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        Else
            ' Unticking this box re-enables cboView only when the other two are unticked as well;
            ' with percentage still ticked it stays disabled.
            If Me.chkPreviousM.Checked = True Or Me.chkPercentage.Checked = True Then
                Me.cboView.Enabled = False
            Else
                Me.cboView.Enabled = True
            End If
        End If
    End Sub

    Private Sub chkPreviousM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreviousM.CheckedChanged
        If Me.chkPreviousM.Checked = True Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        Else
            ' Same rule as in chkPriorYear_CheckedChanged, with this box's two partners checked.
            If Me.chkPriorYear.Checked = True Or Me.chkPercentage.Checked = True Then
                Me.cboView.Enabled = False
            Else
                Me.cboView.Enabled = True
            End If
        End If
    End Sub

    Private Sub chkPercentage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPercentage.CheckedChanged
        If Me.chkPercentage.Checked = True Then
            Me.cboView.Enabled = False
            Me.cboView.ReturnID("100", "ParameterID")
        Else
            ' Same rule again; the view returns only when prior year and previous month are both
            ' unticked.
            If Me.chkPriorYear.Checked = True Or Me.chkPreviousM.Checked = True Then
                Me.cboView.Enabled = False
            Else
                Me.cboView.Enabled = True
            End If
        End If
    End Sub

#End Region

End Class
