' A report form for a range of financial years: the user picks from and to years, a reporting
' period or quarter, a group or an entity, an account level and a report layout from a grid, then
' runs the report. Load hands the lookups to clsRptReportsISYearRange and the grid and detail
' lookup to clsProfitLoss. Shown restores saved settings and closes the form when the user's group
' may not view it. Year and radio-button changes rebuild the two reporting-period lookups, except
' under the "Year" transaction type. Process validates, starts a progress thread and builds the
' report into a new Rpt_Container.
Option Explicit On

Imports System.Threading.Thread
Imports System.Windows.Forms.Form
Imports System.Drawing.Color

Imports FmergeWizard

Imports FMergeBusiness
Imports ValsaNo
Imports MelbeTor
Imports FMergeControl

Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_TxtBox_Control

Imports System.Math


Public Class Rpt_Reports_ISYearRange
    Inherits bsFormSingle
    ''' <summary>
    ''' Helper that fills the report list grid with the "PL" layouts and sets up the detail lookup
    ''' during Load.
    ''' </summary>
    Dim pclsProfitLoss As New clsProfitLoss
    ''' <summary>
    ''' Its ErrorProvider receives validation errors, is cleared on every year change, and the form
    ''' is disposed together with this one.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Helper that validates the inputs, initialises the year, group, entity, level and
    ''' reporting-period lookups, and produces the report.
    ''' </summary>
    Dim pclsRptReportsISYearRange As New clsRptReportsISYearRange

    ''' <summary>
    ''' Runs the report only when gf_Validate returns True; intStartRowNo starts at zero and goes to
    ''' both validation and processing.
    ''' </summary>
    Public Overridable Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim ThreadProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Dim intStartRowNo As Integer

        Try
            intStartRowNo = 0

            With pclsRptReportsISYearRange
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromYear, cboToYear, rdYearToPeriod, rdYearToQuarter, rdYearToDate,
                                      cboReportingPeriod, cboReportingPeriodLatestYr, cboGroup, cboEntity, cboLevel, dgReportList, intStartRowNo, False) Then
                    mdiMain.Cursor = Cursors.WaitCursor

                    ' Highest priority and IsBackground keep the progress display responsive while
                    ' the report runs on the UI thread, and it won't hold the process open on
                    ' exit.
                    ThreadProcessBar.Priority = System.Threading.ThreadPriority.Highest
                    ThreadProcessBar.IsBackground = True
                    ThreadProcessBar.Start()

                    ' Year-to-period and year-to-date share one call that passes rdYearToPeriod,
                    ' so under year-to-date the helper receives that button unchecked;
                    ' year-to-quarter passes its own button instead.
                    If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then
                        .gf_ProcessReportYearRange(mdiMain, New Rpt_Container, cboFromYear, cboToYear, cboReportingPeriod, cboReportingPeriodLatestYr, cboGroup, cboEntity,
                                                    chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, intStartRowNo, chkYearLeft, chkCustomDetailTotalOnly)
                    End If

                    If rdYearToQuarter.Checked = True Then
                        .gf_ProcessReportYearRange(mdiMain, New Rpt_Container, cboFromYear, cboToYear, cboReportingPeriod, cboReportingPeriodLatestYr, cboGroup, cboEntity,
                                            chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, intStartRowNo, chkYearLeft, chkCustomDetailTotalOnly)
                    End If

                    ' DoEvents lets the cursor and loading-circle changes paint before the handler
                    ' returns.
                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            ' Any failure during validation or processing resets the cursor and loading circle,
            ' with SplashFrom checked for Nothing here, then reports the message.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the form's choices only when chkSaveUponClosing is ticked; any exception is swallowed
    ''' so a failed save never stops the form from closing.
    ''' </summary>
    Public Overridable Sub Rpt_Reports_ISYearRange_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Reports_ISYearRange(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboGroup, cboEntity, cboLevel,
                            cboDetails, chkRemoveZero, chkShowDetail, chkYearLeft, dgReportList, chkCustomDetailTotalOnly)

                'Common Save Function 
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub Rpt_Reports_ISYearRange_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' Setup order matters: the lookups are initialised first, then the checked radio button's
    ''' handler is run so the reporting-period lookups match the saved years.
    ''' </summary>
    Public Overridable Sub Rpt_Reports_ISYearRange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsRptReportsISYearRange
                .gf_IntializeForm(cboGroup, cboEntity, cboFromYear, cboToYear, cboLevel, lblReportingPeriod, lblReportingPeriodLatestYr)
            End With

            With pclsProfitLoss
                .gf_IntializeForm(dgReportList, "PL")
                .gf_IntializeForm(cboDetails)
            End With

            If rdYearToDate.Checked = True Then
                rdCheck_Others(rdYearToDate, Nothing)
            End If

            If rdYearToPeriod.Checked = True Then
                rdCheck_Others(rdYearToPeriod, Nothing)
            End If

            ' Under the "Year" transaction type the form is locked to year-to-date; setting
            ' Checked raises rdCheck_Others, but the year handlers exit early for this type, so
            ' the period lookups stay disabled.
            If clsData.TransactionYearType = "Year" Then
                cboReportingPeriod.Enabled = False
                cboReportingPeriodLatestYr.Enabled = False
                rdYearToDate.Checked = True
                rdYearToPeriod.Enabled = False
                rdYearToQuarter.Enabled = False
            End If

            ' The detail lookup is loaded but always left disabled.
            cboDetails.Enabled = False

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Previous settings are applied before the permission check, so a refused user still sees the
    ''' form close rather than never open.
    ''' </summary>
    Public Overridable Sub Rpt_Reports_ISYearRange_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

        If clsData.gf_ValidateAllowViewForm("PLReport", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Both year lookups share one column layout through cboYear_DataCompleteBinding.
    ''' </summary>
    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        'When bind complete for Year From year to, the code will be executed
        cboYear_DataCompleteBinding(cboFromYear)
    End Sub

    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        'When bind complete for Year From year to, the code will be executed
        cboYear_DataCompleteBinding(cboToYear)
    End Sub

    ''' <summary>
    ''' Hides the code, start-date and row-number columns and shows only the fiscal year under a
    ''' readable header.
    ''' </summary>
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As FMerge_LookUp)
        With cboYearLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("StartDate").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With
    End Sub

    Private Sub cboFromYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear.TextChanged

        cboYearTextChanged()
    End Sub

    ''' <summary>
    ''' First refreshes the range-based period lookup, then rebuilds the latest-year lookup, which
    ''' depends only on the to-year; an empty to-year disables and clears it.
    ''' </summary>
    Private Sub cboToYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged

        cboYearTextChanged()

        'Exit if transaction year type is year
        If clsData.TransactionYearType = "Year" Then Exit Sub

        If cboToYear.Text.Trim = "" Then
            cboReportingPeriodLatestYr.Enabled = False
            cboReportingPeriodLatestYr.Text = ""
        Else
            With pclsRptReportsISYearRange
                .gf_IntializeReportingPeriodCurrentYr(cboToYear, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
            End With

            cboReportingPeriodLatestYr.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The range lookup needs both years: with from-year filled and to-year blank it is disabled
    ''' and cleared; once both are filled it is rebuilt from the pair and enabled.
    ''' </summary>
    Private Sub cboYearTextChanged()
        fMdiForm.ErrorProvider.Clear()

        'Exit if transaction year type is year
        If clsData.TransactionYearType = "Year" Then Exit Sub

        If cboFromYear.Text.Trim = "" Or cboToYear.Text.Trim = "" Then
            cboReportingPeriod.Enabled = False
            cboReportingPeriod.Text = ""
        End If

        If cboFromYear.Text.Trim <> "" And cboToYear.Text.Trim <> "" Then

            With pclsRptReportsISYearRange
                .gf_IntializeReportingPeriod(cboFromYear, cboToYear, cboReportingPeriod, rdYearToPeriod, rdYearToQuarter, rdYearToDate, lblReportingPeriod)
            End With

            cboReportingPeriod.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Entity and group are mutually exclusive: any non-empty entity text compares greater than ""
    ''' and clears the group. A lone space clears the group yet, trimmed to empty, leaves the group
    ''' enabled.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the entity rule. Choosing group "A" sets the entity to "", which raises
    ''' cboEntity_TextChanged and re-enables the group before this handler disables the entity.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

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

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The lookup returns either quarters or periods, so the columns adjusted depend on
    ''' ReturnValue; for quarters only the header changes.
    ''' </summary>
    Private Sub cboReportingPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriod.DataCompleteBinding
        With cboReportingPeriod.frmLookUpDGV.dgvLookUp
            Select Case cboReportingPeriod.ReturnValue
                Case "Fin_Quater_Code"
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

                Case "FiscalPeriod"
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Same layout rule as the range lookup, applied to the latest-year reporting period.
    ''' </summary>
    Private Sub cboReportingPeriodLatestYr_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriodLatestYr.DataCompleteBinding
        With cboReportingPeriodLatestYr.frmLookUpDGV.dgvLookUp
            Select Case cboReportingPeriodLatestYr.ReturnValue
                Case "Fin_Quater_Code"
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

                Case "FiscalPeriod"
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


    ''' <summary>
    ''' A click on any cell of the first column, including its header, first sets Select to False on
    ''' every row of the report list.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        If e.ColumnIndex = 0 Then
            'if is select then
            For intRowNo As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(intRowNo).Cells("Select").Value = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any cell change clears the error text on every row's description column; exceptions, such as
    ''' a missing column, are ignored.
    ''' </summary>
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            For intRowNo As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(intRowNo).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
            'no error
        End Try

    End Sub

    ''' <summary>
    ''' Each time visibility changes the first row's Select is set to True when the grid has rows;
    ''' failures are ignored.
    ''' </summary>
    Private Sub Rpt_Reports_ISYearRange_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        'Attemp to set default select rows to first rows in gridview
        Try
            If dgReportList.RowCount > 0 Then
                dgReportList.Rows(0).Cells("Select").Value = True
            End If
        Catch ex As Exception
            'no error
        End Try

    End Sub

    ''' <summary>
    ''' Hides the parameter and row-number columns so only the detail-level description shows.
    ''' </summary>
    Private Sub cboDetails_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails.DataCompleteBinding
        With cboDetails.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' All three radio buttons share this handler and act only on the one becoming checked, so a
    ''' switch rebuilds the period lookups once. Load also calls it directly with a button as
    ''' sender.
    ''' </summary>
    Public Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged, rdYearToQuarter.CheckedChanged
        Dim rdReportType As RadioButton = sender

        If rdReportType.Checked = True Then
            'Execute the cboToYear_TextChanged event handler
            cboToYear_TextChanged(Nothing, Nothing)
        End If
    End Sub
End Class
