' Collects the report criteria (period, reporting group or entity, account level and report list)
' and hands them to a business-layer object that validates them and builds the report. Load fills
' the lookups and the report grid, and Shown restores earlier settings, then closes the form if
' the user group may not view it. The period radio buttons switch the period lookup and the
' compare box. The group and entity boxes are kept mutually exclusive. Process validates, starts a
' loading-indicator thread, and runs the report for the checked option. Closing can save the
' current choices.
Imports DralanorReport.Rpt_Container
Imports System.Threading
Imports DralaNorBusiness

Public Class Rpt_KeyFinancialData_BS

    ''' <summary>
    ''' Validates the criteria, fills the period, group, entity and level lookups at load, and
    ''' builds every report variant.
    ''' </summary>
    Private pclsRptKeyFinancialData_Bs As New clsRptKeyFinancialData_Bs
    ''' <summary>
    ''' Used only at load, to fill the report list grid with the "BS" code.
    ''' </summary>
    Private pclsRptKeyFinancialData_IS As New clsRptKeyFinancialData_IS
    ''' <summary>
    ''' Validation receives this provider, and the group and entity text handlers clear all of its
    ''' marks whenever either box changes.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        ' Created before the Try block so the Catch block can test its state. A thread that never
        ' started means the indicator was never switched on.
        Dim thrBackgroundProcessBar As New Thread(AddressOf BackgroundProcessBar)

        Try

            ' Starts at zero and goes to gf_Validate, then on to whichever report call runs.
            Dim intCriteriaValidation As Integer = 0
            Cursor = Cursors.WaitCursor

            With pclsRptKeyFinancialData_Bs


                ' If validation fails, nothing further runs here. The indicator thread is not
                ' started and no report is built.
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, dgReportList, intCriteriaValidation) Then

                    thrBackgroundProcessBar.Priority = ThreadPriority.Highest
                    ' As a background thread it cannot keep the process alive once the foreground
                    ' threads end.
                    thrBackgroundProcessBar.IsBackground = True
                    thrBackgroundProcessBar.Start()

                    ' Each option is tested on its own, so the report that runs depends only on
                    ' which of the four buttons is checked.
                    If rdYearToDate.Checked Then
                        .gf_ProcessReport(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intCriteriaValidation, Nothing)
                    End If

                    If rdAnalysisYearly.Checked Then
                        .gf_ProcessReportCondensed(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, intCriteriaValidation)
                    End If

                    If rdAnalysisQuarterly.Checked Then
                        .gf_ProcessReportCondensed(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, intCriteriaValidation)
                    End If

                    If rdAnalysisComparison.Checked Then
                        ' The comparison report takes two extra arguments, Nothing and False,
                        ' after the validation value.
                        .gf_ProcessReportMutiplePeriod(New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intCriteriaValidation, Nothing, False)
                    End If

                    ' Stops the loading indicator after the report call returns; the error
                    ' handler stops it when a report call throws.
                    SplashFrom.LoadingCircle1.Active = False

                End If

            End With

            Cursor = Cursors.Default
            ' Lets pending window messages run so the restored cursor and the stopped indicator
            ' show at once.
            Application.DoEvents()

        Catch ex As Exception
            Cursor = Cursors.Default
            ' Reset only when the thread was started. A validation exception happens before Start,
            ' so the indicator is left alone in that case.
            If thrBackgroundProcessBar.ThreadState <> ThreadState.Unstarted Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    ''' <summary>
    ''' Any exception while saving is caught and ignored, so the form always goes on closing.
    ''' </summary>
    Private Sub Rpt_KeyFinancialData_BS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            If chkSaveUponClosing.Checked Then

                ' Stores the radio buttons, combos, check boxes and report grid under the form's
                ' name. gf_SaveDataSet must follow so those stored values are written with the
                ' rest.
                gs_Save_Rpt_KeyFinancialData_BS(Me.Name, rdYearToDate, rdAnalysisYearly, rdAnalysisQuarterly, rdAnalysisComparison, _
                                                cboGroup, cboEntity, cboLevel, chkRemoveZero, chkShowDetail, dgReportList)


                gf_SaveDataSet()

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' If initialization fails, the error is shown and the form closes rather than open
    ''' half-filled.
    ''' </summary>
    Private Sub Rpt_KeyFinancialData_BS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            With pclsRptKeyFinancialData_Bs
                .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, cboLevel, lblFromPeriod)
            End With

            With pclsRptKeyFinancialData_IS
                .gf_IntializeForm(dgReportList, "BS")
            End With

            gf_initializeCheckBox(chkSaveUponClosing)

        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
        End Try

    End Sub

    Private Sub Rpt_KeyFinancialData_BS_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Earlier settings are applied before the permission check, so a denied user sees the form
        ' close after it has been shown.
        FormLoad_PreviousFormSetting(Me, Name, True)

        If Not clsData.gf_ValidateAllowViewForm("KeyFinanceRpt", clsData.UserGroupId, True) Then Close()

    End Sub

    ''' <summary>
    ''' Setting the group to empty fires cboGroup_TextChanged. For example, entity "E1" clears the
    ''' group, that handler briefly re-enables the entity box, and control then returns here, where
    ''' the group box is disabled.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        If cboEntity.Text > "" Then cboGroup.Text = ""

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

        ErrorProvider.Clear()

    End Sub

    ''' <summary>
    ''' Mirrors the entity handler: any non-empty group clears the entity and locks the entity box
    ''' until the group is emptied again.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If cboGroup.Text > "" Then cboEntity.Text = ""

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

        ErrorProvider.Clear()

    End Sub

    ''' <summary>
    ''' Only the description column stays visible, under a friendlier header.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp

            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With

    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup's ReturnValue picks which columns to hide. Any value other than these
            ' three leaves the grid as it was bound.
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

    ''' <summary>
    ''' Clicking column 0, 1 or 4 unchecks Select in every row. Clicks in other columns keep the
    ''' current selection.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick

        If dgReportList.RowCount <= 0 Then Exit Sub

        Dim intRow As Integer

        Select Case e.ColumnIndex
            Case 0, 1, 4
                For intRow = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(intRow).Cells("Select").Value = False
                Next
        End Select


    End Sub

    ''' <summary>
    ''' Any cell change clears the error text of every Description cell, and any exception is
    ''' ignored.
    ''' </summary>
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged

        Try

            For intRow As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(intRow).Cells("Description").ErrorText = ""
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on both show and hide. With at least one row present, the first row's Select box is
    ''' checked again each time.
    ''' </summary>
    Private Sub Rpt_KeyFinancialData_BS_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub

    ''' <summary>
    ''' The label text "Year" doubles as the lookup kind passed to gf_retrieveLookUpPeriod. Compare
    ''' is forced on and locked.
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked Then
            lblFromPeriod.Text = "Year"
            gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            rdCommonEvent()
            cboFromPeriod.Focus()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by the year-to-date and comparison buttons. QuerryType is reset before the Checked
    ''' test, so the change also applies when either button is unchecked.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged
        Dim objRad As RadioButton = CType(sender, RadioButton)
        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal ' Normal query type, so that filtering works on the financial period
        If objRad.Checked Then
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = clsData.TransactionYearType
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' When this button loses its check, the Else branch turns compare off and keeps it locked.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged
        Dim objRad As RadioButton = CType(sender, RadioButton)
        If objRad.Checked Then


            lblFromPeriod.Text = "Quarter"
            gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            If objRad.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            End If
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes which of group and entity may be edited from their current text. Both empty
    ''' enables both, a group value locks entity, and otherwise entity stays editable while group is
    ''' locked.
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
