' A report options form for key income-statement figures: the user picks a period, either a
' reporting group or an entity, an account level and the reports to include, then runs the report.
' One business object does the work: it fills the lookups on Load, validates the inputs and
' generates the report on Process. Shown then restores the saved layout and closes the form if the
' user's group may not view it. Each report-type radio button reloads the period lookup, sets the
' period label and forces chkCompare on or off, which decides which report method Process calls.
Imports FMergeBusiness

Public Class Rpt_KeyFinancialData_IS
    ''' <summary>
    ''' The one business object for the form's lifetime; Load initialises the lookups and report
    ''' list through it, and every validation and report call in ProcessClick goes through the same
    ''' instance.
    ''' </summary>
    Dim pclsRptKeyFinancialData_IS As New clsRptKeyFinancialData_IS
    ''' <summary>
    ''' Handed to gf_Validate with the input controls, so any validation marks attach to this form's
    ''' controls.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider

#Region "Bisiness Form Events"

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The thread is created before the Try so the Catch can still read its state when the
        ' failure happens before Start, for example inside gf_Validate.
        Dim myThread As Threading.Thread = Nothing
        myThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            Dim intErr As Integer = 0
            With pclsRptKeyFinancialData_IS
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, dgReportList, intErr) = True Then
                    Me.Cursor = Cursors.WaitCursor
                    myThread.Priority = Threading.ThreadPriority.Highest
                    myThread.IsBackground = True
                    ' The background thread starts only after validation passes, and before the
                    ' report calls that follow run on the UI thread.
                    myThread.Start()

                    ' Each option is tested with its own If rather than ElseIf. Year-to-period and
                    ' year-to-date share one call, and both pass rdYearToPeriod as the option
                    ' argument.
                    If chkCompare.Checked = False Then
                        If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then
                            .gf_ProcessReport(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, intErr, Nothing)
                        End If

                        If rdYearToQuarter.Checked = True Then
                            .gf_ProcessReport(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, intErr, Nothing)
                        End If

                        ' The monthly comparison and the YTD comparison call the same method and
                        ' differ only in the procedure name string passed.
                        If rdAnalysisComparison.Checked = True Then
                            .gf_ProcessReportMutiplePeriod(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intErr, "Finproc_Rpt_BI_KeyFinancialData_ISMultiplePeriodByMonthly", Nothing)
                        End If

                        If rdMultipleQuarter.Checked = True Then
                            .gf_ProcessReportMutipleQuarter(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intErr, Nothing)
                        End If

                        If rdAnalysisComparisonYTD.Checked = True Then
                            .gf_ProcessReportMutiplePeriod(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intErr, "Finproc_Rpt_BI_KeyFinancialData_ISMultiplePeriod", Nothing)
                        End If
                    End If

                    ' chkCompare is locked by the radio handlers, and only rdAnalysisYearly and
                    ' rdAnalysisQuarterly leave it checked, so only those two reach this branch.
                    If chkCompare.Checked = True Then
                        If rdAnalysisYearly.Checked = True Then
                            .gf_ProcessReportCondensed(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, intErr)
                        End If
                        If rdAnalysisQuarterly.Checked = True Then
                            .gf_ProcessReportCondensed(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, intErr)
                        End If
                    End If
                    Me.Cursor = Cursors.Default
                    ' The loading indicator is stopped here on the success path, and by the Catch
                    ' when a report call throws. DoEvents lets the form repaint before the handler
                    ' returns.
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Unstarted is a flag bit, and it is clear only once Start has run. Example: if
            ' gf_Validate throws, the thread is still Unstarted and the indicator is left alone;
            ' if a report call throws after Start, the indicator is turned off.
            If (myThread.ThreadState And Threading.ThreadState.Unstarted) = 0 Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Settings are gathered first and then persisted, and only when chkSaveUponClosing is ticked.
    ''' Any exception is swallowed, so a failed save never stops the form from closing.
    ''' </summary>
    Private Sub Rpt_KeyFinancialData_IS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_KeyFinancialData_IS(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, rdAnalysisYearly, rdAnalysisQuarterly, rdAnalysisComparison, rdAnalysisComparisonYTD, cboGroup, cboEntity, cboLevel, chkRemoveZero, chkShowDetail, dgReportList, rdMultipleQuarter)
                clsRptFormSetting.gf_SaveDataSet()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_KeyFinancialData_IS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsRptKeyFinancialData_IS
                ' Two overloads: this one fills the period, group, entity and level lookups and
                ' the period label, and the next fills the report list with the "PL" set.
                .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, cboLevel, lblFromPeriod)
                .gf_IntializeForm(dgReportList, "PL")
            End With

            ' The handler is called directly, so the period lookup and label match the radio
            ' button that starts checked without waiting for a CheckedChanged event.
            If rdYearToDate.Checked = True Then
                rdCheck_Others(rdYearToDate, Nothing)
            End If
            If rdYearToPeriod.Checked = True Then
                rdCheck_Others(rdYearToPeriod, Nothing)
            End If

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Rpt_KeyFinancialData_IS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs after Load, so restored settings override the defaults Load set. The permission
        ' check comes after, and a refusal closes the form.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        If clsData.gf_ValidateAllowViewForm("KeyFinanceRpt", clsData.UserGroupId, True) = False Then Me.Close()
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' String comparison with "" is true for any non-empty text, so choosing an entity clears
        ' the group. That clear raises the group's TextChanged with empty text, which only
        ' re-enables the entity and does not loop back.
        If cboEntity.Text > "" Then cboGroup.Text = ""
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirror of the entity handler: a group choice clears and disables the entity box, and an
        ' empty group (after trimming) re-enables it.
        If cboGroup.Text > "" Then cboEntity.Text = ""
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If


    End Sub

#End Region

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' After the lookup grid binds, the code column is hidden and Description is relabelled and
        ' widened.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The column layout depends on which period kind the lookup currently returns; a value
            ' other than these three keeps the grid's default columns.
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

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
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

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' Clicking column index 0 or 4 clears Select in all rows; clicks in other columns leave
        ' the selections unchanged.
        Select Case e.ColumnIndex
            Case 0, 4
                For i As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(i).Cells("Select").Value = False
                Next
        End Select
    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            ' Any cell edit clears the Description error text on every row, removing marks left by
            ' a previous failed validation. Errors here are ignored.
            For i As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(i).Cells("Description").ErrorText = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_KeyFinancialData_IS_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged fires on both show and hide; either way the first row's Select is set
        ' when the grid has rows, so one report is always preselected.
        Try
            If dgReportList.RowCount > 0 Then
                dgReportList.Rows(0).Cells("Select").Value = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        ' Despite its name, this handles CheckedChanged and acts only when the button becomes
        ' checked. The label text "Year" doubles as the lookup kind, and chkCompare is forced on
        ' and locked so Process takes the condensed path.
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub

    Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged, rdAnalysisComparisonYTD.CheckedChanged
        ' A shared handler for four buttons. Only the newly checked sender proceeds, so the event
        ' from the button losing its check does nothing. Year-to-period loads the monthly lookup;
        ' the other three load the lookup with an empty kind and use TransactionYearType as the
        ' label.
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            If rdYearToPeriod.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Montly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType

            End If

            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = False
            chkCompare.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Of the three quarter types, only rdAnalysisQuarterly turns Preceding Year on; the other two
    ''' turn it off, and when any of the three loses its check, Preceding Year is turned off and locked.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged, rdMultipleQuarter.CheckedChanged, rdYearToQuarter.CheckedChanged
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            ' The label text "Quarter" is also passed as the lookup kind.
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = (rdAnalysis.Name = "rdAnalysisQuarterly")
            chkCompare.Enabled = False
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Restores the mutual exclusion of group and entity after a mode change. Example: group empty
    ''' and entity "X" leaves the entity enabled and the group disabled; both empty enables both.
    ''' </summary>
    Private Sub rdCommonEvent()
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        ElseIf cboGroup.Text <> "" Then
            cboGroup.Enabled = True
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
            cboGroup.Enabled = False
        End If


    End Sub


End Class
