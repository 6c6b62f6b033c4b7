' Drives a balance sheet report screen. The user picks a period, either a group or an entity, a
' detail level and an account level. The process button then validates these through
' clsBalanceSheet and passes them to one of its report routines, each given a new Rpt_Container.
' Group and entity exclude each other, and the detail level decides which analysis radio buttons
' can be used. The period lookup and its label are reloaded whenever an analysis option becomes
' checked. Control values are restored from saved settings when the form is shown and, if the save
' box is ticked, written back when it closes, keyed by the form's name.
Imports FMerge
Imports FMerge.Utility
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsRptFormSetting
Imports MelbeTor
Imports DrateTix
Imports System.Windows.Forms
Imports System.Threading
Imports System.ComponentModel

Public Class Rpt_Reports_BS
    ''' <summary>
    ''' Used to set up the period, group, entity, level and report list controls, for validation,
    ''' and for every report this form runs.
    ''' </summary>
    Private pclsBalanceSheet As New FMergeBusiness.clsBalanceSheet
    ''' <summary>
    ''' A separate mdiMain instance owned by this form and used only for its ErrorProvider. The
    ''' cursor and the report parent use the mdiMain default instance instead. This instance is
    ''' disposed along with the form.
    ''' </summary>
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Only used at load, to fill the detail level lookup.
    ''' </summary>
    Private pclsProfitLoss As New FMergeBusiness.clsProfitLoss

#Region "Toolbar Items"

    ''' <summary>
    ''' Validation comes first, and only when it passes is the progress thread started and a report
    ''' run. A failed validation leaves the thread unstarted and just restores the cursor. Errorcode
    ''' starts at 0 and is passed to the validator and then to the report routine.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim ThreadFormLoading As Thread = Nothing
        'para process: begin
        ThreadFormLoading = New Thread(AddressOf BackgroundProcessBar)
        Try
            Dim Errorcode As Integer = 0
            mdiMain.Cursor = Cursors.WaitCursor
            With pclsBalanceSheet
                If .gf_Validate(fMdiForm.ErrorProvider, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.cboLevel, dgReportList, Errorcode) = True Then
                    With ThreadFormLoading
                        ' Being a background thread, it will not keep the application alive if the
                        ' app exits while it runs.
                        .Priority = ThreadPriority.Highest
                        .IsBackground = True
                        .Start()
                    End With


                    ''Panel 1 click
                    If cboDetails.Text("ParameterID") = 4 Then

                        '1. Year to date Report
                        If rdYearToDate.Checked = True Then
                            ' A detail level with ParameterID 4 runs one report per checked
                            ' analysis option; the four tests are separate Ifs, not ElseIf, so
                            ' each checked option runs its own report. Any other detail level goes
                            ' to the group report, which is also told whether the comparison
                            ' option is checked.
                            .gf_ProcessReport(mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Errorcode, Me.chkCustomDetailTotalOnly)
                        End If

                        '2. Yearly Report
                        If rdAnalysisYearly.Checked = True Then
                            pclsBalanceSheet.gf_ProcessReportCondensed(mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdAnalysisYearly, Errorcode, Me.chkCustomDetailTotalOnly)
                        End If

                        '3. Quarterly and Preceding Year Report
                        If rdAnalysisQuarterly.Checked = True Then
                            ' The quarterly option calls the same condensed routine with the same
                            ' arguments as the yearly one, including the yearly radio button.
                            pclsBalanceSheet.gf_ProcessReportCondensed(mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdAnalysisYearly, Errorcode, Me.chkCustomDetailTotalOnly)
                        End If

                        '4. Multiple Period Report
                        If rdAnalysisComparison.Checked = True Then
                            pclsBalanceSheet.gf_ProcessReportMutiplePeriod(mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Errorcode, Me.chkCustomDetailTotalOnly)
                        End If
                    Else
                        ''Panel 2 click
                        pclsBalanceSheet.gf_ProcessReportGroup(mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Errorcode, Me.chkCustomDetailTotalOnly, Nothing, rdAnalysisComparison.Checked)
                    End If

                    ' Stops the loading circle once the chosen report routine returns; this line
                    ' is only reached after validation passed and the thread was started.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            ' Restored whether or not validation passed. DoEvents then lets queued window
            ' messages, such as repaints, run before the handler returns.
            mdiMain.Cursor = Cursors.Default
            'para process: end
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' The cursor is restored and the loading circle stopped on failure too, and the error is shown.
            mdiMain.Cursor = Cursors.Default
            ' Guarded for Nothing because this path can be reached before validation, before the
            ' progress thread starts.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "Form - Closing, Load, Shown"
    Private Sub Rpt_Reports_BS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are saved only when the save box is ticked. Any exception while saving is
            ' caught and ignored, so a save failure never stops the form from closing.
            If chkSaveUponClosing.Checked Then
                Call gs_Save_Rpt_Reports_BS(Me.Name, Me.rdYearToDate, _
                                          Me.rdAnalysisYearly, Me.rdAnalysisQuarterly, Me.rdAnalysisComparison, _
                                          Me.cboGroup, Me.cboEntity, Me.cboDetails, _
                                          Me.cboLevel, Me.chkRemoveZero, Me.chkShowDetail, Me.dgReportList, Me.chkCustomDetailTotalOnly)
                ' Called after gs_Save_Rpt_Reports_BS has recorded the controls under the form's
                ' name.
                gf_SaveDataset()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Rpt_Reports_BS_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_BS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failure during setup is shown.
        Try
            ' The balance sheet class fills the period, group, entity and level lookups, while the
            ' detail lookup comes from the profit and loss class. Load runs before Shown, so these
            ' lookups exist when saved values are restored into them.
            pclsBalanceSheet.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, lblFromPeriod)
            pclsBalanceSheet.gf_IntializeForm(dgReportList)
            pclsProfitLoss.gf_IntializeForm(cboDetails)
            gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub Rpt_Reports_BS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Settings are read under the form's name, the key the closing save writes them under.
        FormLoad_PreviousFormSetting(Me, Me.Name, True)
        ' Called directly after the restore so the analysis radio buttons match the restored
        ' detail level. The handler ignores its arguments, so Nothing is passed for both.
        cboDetails_Validating(Nothing, Nothing)
        ' The permission check runs last, so a user without rights to BSReport sees the form
        ' briefly filled before it closes.
        If gf_ValidateAllowViewForm("BSReport", UserGroupId) = False Then Me.Close()
    End Sub

#End Region

#Region "Module - Control Trigger"

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        '---------------------------------------------------------------
        ''Group ComboBox will be disable if the entity has been selected
        '---------------------------------------------------------------
        If cboEntity.Text > "" Then
            ' Any non-empty entity text clears the group. That assignment raises the group's
            ' TextChanged, which sees empty group text and re-enables the entity and details. This
            ' handler then continues and disables the group, so the entity wins.
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            cboDetails.Enabled = True
            rdAnalysisComparison.Enabled = True
            rdAnalysisQuarterly.Enabled = True
            rdAnalysisYearly.Enabled = True
        Else
            cboGroup.Enabled = False
            ' An entity forces the detail level with ParameterID 4 and locks the detail box, so
            ' processing for an entity always takes the analysis-option branch.
            cboDetails.ReturnID("4", "ParameterID")
            cboDetails.Enabled = False
            rdAnalysisComparison.Enabled = True
            rdAnalysisQuarterly.Enabled = True
            rdAnalysisYearly.Enabled = True
        End If

        ' Clears marks set through this ErrorProvider, which validation receives.
        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        '---------------------------------------------------------------
        ''Entity ComboBox will be disable if Group has been selected
        '---------------------------------------------------------------
        If cboGroup.Text > "" Then
            ' Mirrors the entity rule: a group clears the entity, whose own TextChanged re-enables
            ' the group before this handler disables the entity.
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboDetails.Enabled = True
            rdAnalysisComparison.Enabled = True
            rdAnalysisQuarterly.Enabled = True
            rdAnalysisYearly.Enabled = True
        Else
            cboEntity.Enabled = False
            cboDetails.Enabled = True
            ' With a group chosen, a detail level of 4 or no ParameterID keeps all analysis
            ' options. Any other level forces year-to-date and locks the rest, as
            ' cboDetails_Validating does.
            If cboDetails.Text("ParameterID") = 4 Or cboDetails.Text("ParameterID") Is Nothing Then
                rdAnalysisComparison.Enabled = True
                rdAnalysisQuarterly.Enabled = True
                rdAnalysisYearly.Enabled = True
            Else
                rdYearToDate.Checked = True
                rdAnalysisComparison.Enabled = False
                rdAnalysisQuarterly.Enabled = False
                rdAnalysisYearly.Enabled = False
            End If

        End If
        fMdiForm.ErrorProvider.Clear()
    End Sub


    ''' <summary>
    ''' Hides the code and row-number columns of the entity lookup grid and renames the description
    ''' column.
    ''' </summary>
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
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup's columns depend on which kind of period was loaded, and that
            ' changes with the analysis option. A ReturnValue matching none of the three cases
            ' leaves the grid unchanged.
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

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboDetails_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails.DataCompleteBinding
        With cboDetails.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' A click in column 0 first clears Select in every row, so the list starts with no ticked
        ' rows before the grid applies the click. Clicks in other columns leave the ticks alone.
        Select Case e.ColumnIndex
            Case 0
                For irows As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(irows).Cells("Select").Value = False
                Next
        End Select

    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            ' Any cell change clears the error text in the Custom_Rpt_Description column on every
            ' row. Exceptions, such as when that column is missing, are ignored.
            For iRows As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(iRows).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_Reports_BS_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Ticks the first report whenever visibility changes, on hiding as well as showing,
        ' provided the list has rows.
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If

    End Sub
#End Region

#Region "Module - Control Trigger: Section 2"

    Private Sub cboDetails_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboDetails.Validating
        ' Detail level 4 enables all analysis options. Any other value forces year-to-date and
        ' disables the rest, which raises the year-to-date CheckedChanged handler if it was not
        ' already checked.
        If cboDetails.Text("ParameterID") = 4 Then
            rdAnalysisComparison.Enabled = True
            rdAnalysisQuarterly.Enabled = True
            rdAnalysisYearly.Enabled = True
        Else
            rdYearToDate.Checked = True
            rdAnalysisComparison.Enabled = False
            rdAnalysisQuarterly.Enabled = False
            rdAnalysisYearly.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on CheckedChanged. The label text is set first because
    ''' it is then passed to gf_retrieveLookUpPeriod as the period kind. Comparison is forced on and
    ''' locked for yearly analysis.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            rdCommonEvent()
            cboFromPeriod.Focus()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub

    Private Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged
        Dim lrdButton As RadioButton = CType(sender, RadioButton)

        ' Reset before the Checked test, so it happens for both the button being checked and the
        ' one being unchecked.
        cboFromPeriod.QuerryType = FMerge_LookUp.intQuerryType.Normal
        If lrdButton.Checked = True Then
            ' Unlike the yearly and quarterly options, the lookup is reloaded without a period
            ' kind, and the label then takes clsData.TransactionYearType. Comparison is forced off
            ' and locked.
            gf_retrieveLookUpPeriod(cboFromPeriod)
            lblFromPeriod.Text = clsData.TransactionYearType
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged
        Dim lrdButton As RadioButton = CType(sender, RadioButton)

        If lrdButton.Checked = True Then
            ' As with yearly, the label is set first and its text is then passed as the period
            ' kind for the lookup.
            lblFromPeriod.Text = "Quarter"
            Call gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()

            If lrdButton.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            End If
        Else
            ' Whenever quarterly loses its check, comparison is cleared and locked.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the group/entity exclusion after an analysis switch. With neither filled, both
    ''' are enabled; with a group filled, only the group stays enabled; otherwise only the entity
    ''' does. Example: group empty and entity "E1" leaves the entity enabled and the group disabled.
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

#End Region

End Class
