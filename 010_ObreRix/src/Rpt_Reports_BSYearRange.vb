' Collects a financial-year range, optional reporting periods, either a group or an entity, an
' account level and one report from a grid, then passes them to a business object that builds the
' report into a new report container. Load fills the lookups and the grid through three business
' objects. Shown restores saved settings and closes the form if the view check fails. Text-changed
' handlers keep the period lookups in step with the chosen years and keep group and entity
' exclusive. Processing validates first and only then starts the progress thread; closing saves
' the choices when the save box is ticked.
Imports FMergeBusiness

Public Class Rpt_Reports_BSYearRange
    Inherits bsFormSingle

    ''' <summary>
    ''' Used only at load, to fill dgReportList; pclsProfitLoss below is likewise used only to fill
    ''' cboDetails.
    ''' </summary>
    Dim pclsBalanceSheet As New FMergeBusiness.clsBalanceSheet

    ''' <summary>
    ''' A separate mdiMain instance owned by this form and disposed with it; only its ErrorProvider
    ''' is used, for validation and clearing, while the cursor is set through mdiMain by name.
    ''' </summary>
    Dim fMdiForm As mdiMain = New mdiMain()
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss


    ''' <summary>
    ''' Does the form-specific work: initialising, validating, loading period lookups and producing
    ''' the report; its pgTransactionYearType decides whether the period lookups are used at all.
    ''' </summary>
    Dim pclsRptReportsBSYearRange As New FMergeBusiness.clsRptReportsBSYearRange

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        ' The progress thread is created on every click but started only after validation passes,
        ' so a failed validation leaves it unstarted.
        Dim pdelegate As Threading.Thread = Nothing
        pdelegate = New Threading.Thread(AddressOf globalModule.BackgroundProcessBar)

        Try
            ' The same variable is handed first to validation and then to the report call.
            Dim intSelected As Integer = 0
            mdiMain.Cursor = Cursors.WaitCursor
            With pclsRptReportsBSYearRange
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromYear, cboToYear, cboReportingPeriod, cboReportingPeriodLatestYr, cboGroup, cboEntity, cboLevel, dgReportList, intSelected, False) = True Then
                    pdelegate.Priority = Threading.ThreadPriority.Highest
                    ' As a background thread it does not keep the process alive once the
                    ' application's foreground threads end.
                    pdelegate.IsBackground = True
                    pdelegate.Start()

                    .gf_ProcessReportYearRange(mdiMain, New MelbeTor.Rpt_Container,
                                                               cboFromYear, cboToYear, cboReportingPeriod, _
                                                               cboReportingPeriodLatestYr, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intSelected, chkYearLeft, chkCustomDetailTotalOnly)
                    ' Stops the loading animation once the report call returns; the catch block
                    ' repeats this after a null check because SplashFrom may not exist yet if the
                    ' failure came early.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            mdiMain.Cursor = Cursors.Default

            ' Lets pending window messages run before the handler returns.
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any error while saving is swallowed, so closing is never blocked; the year and
    ''' reporting-period lookups are not part of the saved set.
    ''' </summary>
    Private Sub Rpt_Reports_BSYearRange_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Reports_BSYearRange(Me.Name, cboGroup, cboEntity, cboDetails, cboLevel, chkRemoveZero, chkShowDetail, chkYearLeft, dgReportList, chkCustomDetailTotalOnly)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Releases the private mdiMain instance created for its ErrorProvider.
    ''' </summary>
    Private Sub Rpt_Reports_BSYearRange_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_BSYearRange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pclsRptReportsBSYearRange.gf_IntializeForm(cboGroup, cboEntity, cboFromYear, cboToYear, cboLevel, lblReportingPeriod, lblReportingPeriodLatestYr)
            pclsBalanceSheet.gf_IntializeForm(dgReportList)
            pclsProfitLoss.gf_IntializeForm(cboDetails)

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

            ' In "Year" mode both period lookups stay disabled for good, because the year handlers
            ' below also skip them in that mode.
            If Me.pclsRptReportsBSYearRange.pgTransactionYearType = "Year" Then
                Me.cboReportingPeriod.Enabled = False
                Me.cboReportingPeriodLatestYr.Enabled = False
            End If

            ' cboDetails is filled at load and saved on close but is never enabled by this form's
            ' code.
            Me.cboDetails.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub Rpt_Reports_BSYearRange_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Settings are restored before the permission check, so they are applied even when the
        ' form then closes.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

        If clsData.gf_ValidateAllowViewForm("BSReport", clsData.UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear)
    End Sub

    Private Sub cboToYear_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear)
    End Sub

    ''' <summary>
    ''' Shared by both year lookups: hides the code, start-date and row-number columns so only the
    ''' relabelled fiscal year shows.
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

    Private Sub cboFromYear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFromYear.TextChanged
        Call cboYearTextChanged()
    End Sub

    Private Sub cboToYear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged
        Call cboYearTextChanged()

        ' The To year alone drives the latest-year period lookup: blank To clears and disables it,
        ' any other To reloads it for that year and enables it.
        If Me.pclsRptReportsBSYearRange.pgTransactionYearType <> "Year" Then
            If Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriodLatestYr.Enabled = False
                Me.cboReportingPeriodLatestYr.Text = ""
            Else
                pclsRptReportsBSYearRange.gf_IntializeReportingPeriodCurrentYr(cboToYear, cboReportingPeriodLatestYr)
                Me.cboReportingPeriodLatestYr.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The range period lookup needs both years: with From filled and To blank it is cleared and
    ''' disabled; once both are filled it is reloaded for the range and enabled. Any year edit also
    ''' clears the shown validation errors.
    ''' </summary>
    Private Sub cboYearTextChanged()
        fMdiForm.ErrorProvider.Clear()

        If Me.pclsRptReportsBSYearRange.pgTransactionYearType <> "Year" Then
            If Me.cboFromYear.Text.Trim = "" Or Me.cboToYear.Text.Trim = "" Then
                Me.cboReportingPeriod.Enabled = False
                Me.cboReportingPeriod.Text = ""
            End If

            If Me.cboFromYear.Text.Trim <> "" And Me.cboToYear.Text.Trim <> "" Then
                pclsRptReportsBSYearRange.gf_IntializeReportingPeriod(cboFromYear, cboToYear, cboReportingPeriod)
                Me.cboReportingPeriod.Enabled = True
            End If
        End If
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Entity and group are exclusive: any entity text clears the group, and the group is
        ' enabled again only when the trimmed entity is empty. For a single space, the text is
        ' greater than "" so the group is cleared, yet it trims to "" so the group stays enabled.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
        Else
            Me.cboGroup.Enabled = False
        End If

        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirror of the entity handler: group text clears the entity and disables it until the
        ' trimmed group is empty.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False
        End If

        fMdiForm.ErrorProvider.Clear()
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Unlike the group lookup, the entity lookup also has a RowNo column to hide.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboReportingPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriod.DataCompleteBinding
        With cboReportingPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue chooses the layout: quarter codes only get a header, fiscal periods get
            ' a header, width and a hidden row number; any other value leaves the grid as bound.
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

    Private Sub cboReportingPeriodLatestYr_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReportingPeriodLatestYr.DataCompleteBinding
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

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        ' Shows only the relabelled description; the parameter type, ID and row number are hidden.
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboDetails_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails.DataCompleteBinding
        With cboDetails.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' A click anywhere in column 0, header included, sets Select to False on every row, the
        ' clicked row too.
        Select Case e.ColumnIndex
            Case 0
                For i As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(i).Cells("Select").Value = False
                Next
        End Select
    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        ' Any cell change clears the error text on the Custom_Rpt_Description column of every row;
        ' failures, such as a missing column, are ignored.
        Try
            For i As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Reports_BSYearRange_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' On every visibility change, hiding included, the first row is ticked when the grid has
        ' rows, giving the report list a default choice.
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub

End Class
