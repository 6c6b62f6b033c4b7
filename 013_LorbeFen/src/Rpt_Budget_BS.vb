' Drives a budget report options form. The user picks a period, a group or an entity, a level, a
' plan, a view and option boxes, and Process hands all of these controls to one clsBudget_BS
' instance, which validates them and builds the report. Handlers on the radio buttons, the group
' and entity boxes and the three comparison boxes keep the controls consistent by enabling, hiding
' or clearing one another. Several of these handlers trigger each other by setting Text or
' Checked. Lookup grid layouts are set once each lookup finishes binding. Load initialises the
' controls, Shown restores saved settings and checks view permission, and FormClosing may save the
' settings.
Imports DrateTix
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeControl


Public Class Rpt_Budget_BS

    ''' <summary>
    ''' The same instance initialises the controls in Load and validates and builds reports in
    ''' ProcessClick.
    ''' </summary>
    Private pclsBudget_BS As New clsBudget_BS

    ''' <summary>
    ''' This form is only a report parent. It is never shown here.
    ''' </summary>
    Dim fMdiForm As New Form
    ''' <summary>
    ''' Passed to both gf_Validate calls in ProcessClick.
    ''' </summary>
    Public ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' There are two validation passes, and the second runs only if the first succeeds. Reports are
    ''' built only when both pass, and a failed pass leaves the cursor and loading circle untouched.
    ''' Each checked period option then makes its own report call, with a fresh Rpt_Container and
    ''' fMdiForm as the parent.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim trd As System.Threading.Thread = Nothing
        ' The thread is created before validation but is started only after both passes succeed,
        ' so a failed validation leaves it unstarted.
        trd = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            ' The same intError variable goes into the first validation and into every report call
            ' below.
            Dim intError As Integer = 0
            With pclsBudget_BS
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, cboPlan, dgReportList, intError) Then
                    If .gf_Validate(ErrorProvider, cboAdjustmentGroup, chkActualEqualBudget, cboView) Then

                        Me.Cursor = Cursors.WaitCursor

                        ' Background status means a still-running progress thread cannot keep the
                        ' process alive after exit. Highest priority lets it run ahead of the
                        ' other threads of the process while the reports are built.
                        trd.Priority = System.Threading.ThreadPriority.Highest
                        trd.IsBackground = True
                        trd.Start()

                        ' Each option is tested separately, so the call made depends only on which
                        ' radio buttons report Checked at this moment.
                        If rdYearToDate.Checked Then
                            ' Year-to-date and comparison use gf_ProcessReport with a trailing
                            ' Nothing argument.
                            .gf_ProcessReport(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                                                  cboLevel, intError, chkPriorYear, chkPercentage, chkPreviousM, cboPlan, rdYearToDate, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView, Nothing)
                        End If

                        If rdAnalysisYearly.Checked Then
                            ' Yearly and quarterly share the condensed builder and differ only in
                            ' which radio button is passed.
                            .gf_ProcessReportCondensed(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                                                       cboLevel, intError, chkPriorYear, chkPercentage, chkPreviousM, cboPlan, rdAnalysisYearly, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView)
                        End If

                        If rdAnalysisQuarterly.Checked Then
                            .gf_ProcessReportCondensed(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                                                       cboLevel, intError, chkPriorYear, chkPercentage, chkPreviousM, cboPlan, rdAnalysisQuarterly, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView)
                        End If

                        If rdAnalysisComparison.Checked Then
                            .gf_ProcessReport(fMdiForm, New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                                              cboLevel, intError, chkPriorYear, chkPercentage, chkPreviousM, cboPlan, rdAnalysisComparison, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView, Nothing)
                        End If

                        ' Reached only after the report call returns. On an exception, the Catch
                        ' restores the cursor, stops the loading circle and shows the error.
                        Me.Cursor = Cursors.Default
                        ' Lets queued window messages run, such as repaints after the report
                        ' calls, before the splash loading circle is turned off.
                        Application.DoEvents()
                        GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom is tested for Nothing first, so the error path cannot throw before the
            ' original exception reaches the handler.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Settings are saved only when the save-on-close box is ticked. Any error is shown, and it
    ''' cannot stop the form from closing.
    ''' </summary>
    Private Sub Rpt_Budget_BS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_Budget_BS(Me.Name, rdYearToDate, rdAnalysisYearly, rdAnalysisQuarterly, rdAnalysisComparison, cboGroup, cboEntity, cboLevel, cboPlan, _
                                                        chkRemoveZero, chkShowDetail, chkPriorYear, chkPercentage, chkPreviousM, dgReportList, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView)
                ' The control values are recorded by the call above before gf_SaveDataSet persists
                ' the data set.
                clsRptFormSetting.gf_SaveDataSet()
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the lookups, the report list and the view box. Saved settings are applied later, in
    ''' the Shown handler.
    ''' </summary>
    Private Sub Rpt_Reports_TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            With pclsBudget_BS
                .gf_IntializeForm(cboFromPeriod, cboAdjustmentGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, cboPlan, lblFromPeriod)
                .gf_IntializeForm(dgReportList, cboGroup)
                .gf_IntializeCboView(cboView)
            End With
            ' If this changes the text, cboGroup's TextChanged handler runs and, with empty text,
            ' only re-enables cboEntity, so both boxes start out usable.
            cboGroup.Text = ""
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Rpt_Reports_IS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Saved settings are applied here, after Load has initialised the controls they overwrite.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        ' The drop-down panel is opened when any of the three comparison boxes is ticked after
        ' restoring, so that state is visible.
        If chkPriorYear.Checked = True Or chkPercentage.Checked = True Or chkPreviousM.Checked = True Then
            Fmerge_DropDownPanel.OpenDropDown()
        End If

        Dim strFormName As String = "BudgetRpt"
        ' If the view check for "BudgetRpt" against the user's group returns False, the form
        ' closes right after being shown. Settings were already restored, so FormClosing still
        ' runs and saves them if the save box is ticked.
        If clsData.gf_ValidateAllowViewForm(strFormName, clsData.UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Entity and group exclude each other. Text &gt; "" is True for any non-empty text, so even a
    ''' single space clears the group, while the Trim test below still leaves cboGroup enabled.
    ''' Clearing cboGroup runs its handler, which enables cboEntity before this handler disables
    ''' cboGroup for a real entity.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
            chkActualEqualBudget.Checked = False
            ' The budget-equality box and the adjustment group are used only with a group, so
            ' choosing an entity clears and hides them.
            chkActualEqualBudget.Visible = False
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

    ''' <summary>
    ''' Mirrors the entity handler. A non-empty group clears cboEntity, which re-runs the entity
    ''' handler and re-enables cboGroup, and then the adjustment controls are shown. Blank group
    ''' text leaves the adjustment controls as they are and only re-enables cboEntity.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If cboGroup.Text > "" Then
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

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Every layout handler addresses columns by name, so the bound lookup data must contain
        ' each column named.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetReportingCode").Visible = False

            .Columns("RptCode").HeaderText = "Reporting Code"
            .Columns("RptDesc").HeaderText = "Description"
            .Columns("RptDesc").Width = 105

        End With
    End Sub

    Private Sub cboAdjustmentGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAdjustmentGroup.DataCompleteBinding
        With cboAdjustmentGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False

            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp

            ' The column set depends on which period list is loaded, as given by ReturnValue. A
            ' value outside these three leaves the grid layout unchanged.
            Select Case cboFromPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select

        End With
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp

            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105


        End With
    End Sub

    Private Sub cboPlan_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        ' The two visible plan columns get fixed widths of 70 and 50, narrower than the 105 used
        ' in the other lookups.
        With cboPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False

            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50

        End With
    End Sub

    Private Sub cboView_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding
        With cboView.frmLookUpDGV.dgvLookUp

            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105


        End With
    End Sub


    ''' <summary>
    ''' A click in column index 11 clears the Select value in every row, and this includes a click
    ''' on that column's header cell. The index is positional, so moving that column changes which
    ''' column triggers this.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Select Case e.ColumnIndex
            Case 11
                For intRow As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(intRow).Cells("Select").Value = False
                Next
        End Select

    End Sub


    ''' <summary>
    ''' After any cell value change, the error text is cleared on every row's Custom_Rpt_Description
    ''' cell. Any exception in the loop is swallowed, so this handler never reports one.
    ''' </summary>
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            For intRow As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(intRow).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every visibility change, hiding as well as showing, and ticks Select on the first
    ''' row whenever the list has rows.
    ''' </summary>
    Private Sub Rpt_Reports_BS_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub

    ''' <summary>
    ''' Handles CheckedChanged, so it runs both when yearly is chosen and when it is left.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked Then
            chkPriorYear.Enabled = False
            ' Unticking these runs their own handlers, which re-enable cboView unless
            ' chkPercentage is still ticked.
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPreviousM.Enabled = False
            lblFromPeriod.Text = "Year"
            ' The label text just set is passed as the period kind for reloading the period
            ' lookup.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            ' Same group and entity rules as the text handlers. With neither chosen, both boxes
            ' are enabled and the adjustment controls are hidden. A group enables only cboGroup
            ' and shows them, and an entity enables only cboEntity and hides them.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True


                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False


            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False


                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True

                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True

                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""

                End If
            End If



            cboFromPeriod.Focus()
            ' Yearly analysis ticks chkCompare and locks it.
            chkCompare.Checked = True
            chkCompare.Enabled = False

        Else
            ' Leaving yearly re-enables and clears the comparison boxes. This includes
            ' chkPercentage, which the checked branch leaves alone.
            chkPreviousM.Enabled = True
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by year-to-date and comparison. It runs for the button being unchecked as well as the
    ''' one being checked, so the reload below happens only under rd.Checked.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged
        Dim rd As RadioButton = sender
        ' The period lookup's query type is reset to Normal on every change of either button,
        ' checked or not.
        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal

        ' chkPreviousM is disabled for these two options while chkPriorYear stays enabled, though
        ' both are cleared.
        If rdYearToDate.Checked Or rdAnalysisComparison.Checked Then
            chkPreviousM.Enabled = False
            chkPreviousM.Checked = False
            chkPriorYear.Checked = False
            chkPercentage.Checked = False
        Else
            chkPreviousM.Enabled = True
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True
        End If

        If rd.Checked Then
            ' An empty period kind is passed here, and the label takes clsData.TransactionYearType
            ' instead of a fixed word.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = clsData.TransactionYearType
            cboFromPeriod.Focus()
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True


                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False


            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False


                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True

                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True

                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""

                End If

            End If

            ' chkCompare is cleared and locked for these two options, whereas yearly and quarterly
            ' tick it.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the yearly handler, with "Quarter" as the period kind. Leaving quarterly
    ''' re-enables the comparison boxes, and the final Else also clears and locks chkCompare.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged
        Dim rd As RadioButton = sender

        If rdAnalysisQuarterly.Checked Then
            chkPriorYear.Checked = False
            chkPriorYear.Enabled = False
            chkPreviousM.Enabled = False
            chkPreviousM.Checked = False
        Else
            chkPreviousM.Enabled = True
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True

        End If

        If rd.Checked Then
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True


                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False


            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False

                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True

                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True

                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""

                End If

            End If
            If rd.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            End If
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Actual-equals-budget and an adjustment group exclude each other. Ticking clears and locks
    ''' the group, and unticking only unlocks it, leaving it empty.
    ''' </summary>
    Private Sub chkActualEqualBudget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActualEqualBudget.CheckedChanged
        If chkActualEqualBudget.Checked = True Then
            cboAdjustmentGroup.Text = ""
            cboAdjustmentGroup.Enabled = False
        Else
            cboAdjustmentGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' When any of the three comparison boxes is ticked, cboView is set to the entry whose
    ''' ParameterID is "100" and locked. cboView unlocks only when all three are clear. For example,
    ''' with prior year and percentage ticked, unticking prior year keeps the view locked because
    ''' percentage is still ticked.
    ''' </summary>
    Private Sub chkPriorYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPriorYear.CheckedChanged
        If chkPriorYear.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPreviousM.Checked = True Or chkPercentage.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as for chkPriorYear, applied from chkPreviousM. The three handlers must test the
    ''' same boxes, or the view lock can be left wrong.
    ''' </summary>
    Private Sub chkPreviousM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreviousM.CheckedChanged
        If chkPreviousM.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPriorYear.Checked = True Or chkPercentage.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Completes the rule. Unticking percentage unlocks cboView only if neither other comparison
    ''' box is ticked.
    ''' </summary>
    Private Sub chkPercentage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPercentage.CheckedChanged
        If chkPercentage.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPriorYear.Checked = True Or chkPreviousM.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub
End Class
