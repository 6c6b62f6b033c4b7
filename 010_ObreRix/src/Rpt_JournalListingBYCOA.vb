' Windows form that collects the filters for a journal listing report and passes them to a
' business object that validates them and renders the report. Load fills the lookups, disables
' both period lookups and restores the saved settings while bIsFromLoad is True. Closing saves the
' settings again when the save checkbox is ticked. Changing a from or to year rebuilds the
' matching period lookup through a second business object. Within the base pair and the aggregate
' pair, a group and an entity cannot both be filled. Processing validates the inputs, starts a
' progress thread, resolves the period codes and renders the report.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsGlobal
Imports FMergeBusiness.clsConst
Imports FMergeBusiness.clsRptFormSetting

Public Class Rpt_JournalListingBYCOA
    Inherits bsFormSingle
    ''' <summary>
    ''' Used by Load, validation and processing, and it also supplies the year type and first year
    ''' code that the period lookups need.
    ''' </summary>
    Dim pclsRpt_JournalListingBYCOA As New FMergeBusiness.clsRpt_JournalListingBYCOA
    ''' <summary>
    ''' Used here only to rebuild a period lookup when its year changes.
    ''' </summary>
    Dim pclsRptJournalTransaction_BYCOA As New FMergeBusiness.clsRptJournalTransaction_BYCOA
    ''' <summary>
    ''' Stays True until the saved settings have been restored in Load, so year changes made
    ''' during Load reach gf_InitializePeriodLookUp flagged as load-time. If a step in Load
    ''' throws, the Catch reports it and clears the flag.
    ''' </summary>
    Dim bIsFromLoad As Boolean = True


    ''' <summary>
    ''' Settings are written with gs_Save_Rpt_JournalListingBYCOA before gf_SaveDataSet is called.
    ''' Any exception is swallowed, so a failed save never stops the form from closing.
    ''' </summary>
    Private Sub Rpt_JournalListingBYCOA_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then 'Save
                gs_Save_Rpt_JournalListingBYCOA(Me.Name, chkAllGroup, cboGroup, cboEntity, cboAgrGroup, cboAgrEntity, cboView, chkExcludeAutoReversal, chkChangePLDivtoRE, cboSortBy)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_JournalListingBYCOA_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            ' The lookups must be filled before the saved settings are restored, because restoring
            ' sets their text and fires the TextChanged handlers below.
            pclsRpt_JournalListingBYCOA.gf_IntializeForm(cboGroup, cboEntity, cboAgrGroup, cboAgrEntity, cboFromYear, lblFromPeriod, cboToYear, lblToPeriod, cboView, cboSortBy)
            cboFromPeriod.Enabled = False
            cboToPeriod.Enabled = False
            gf_initializeCheckBox(chkSaveUponClosing)

            FormLoad_PreviousFormSetting(Me, Me.Name, False)
            bIsFromLoad = False
        Catch ex As Exception
            ' The flag is also cleared on failure, so later year changes made by the user are not
            ' treated as load-time changes.
            bIsFromLoad = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The permission check runs in Shown, after Load has finished. A user without view rights for
    ''' "JEntryListing" sees the form close at once.
    ''' </summary>
    Private Sub Rpt_JournalListingBYCOA_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("JEntryListing", FMergeBusiness.clsData.UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' An entity and a group cannot be filled together. Typing "E1" here clears the group and
    ''' disables it, and emptying the entity enables the group again. Clearing the group fires its
    ''' own handler, which leaves this lookup enabled. Text of only spaces is greater than "", so it
    ''' still clears the group, but it trims to "" and leaves the group enabled.
    ''' </summary>
    Private Sub cboEntity_TextChanged(sender As Object, e As EventArgs) Handles cboEntity.TextChanged
        ''for the group
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboGroup_TextChanged(sender As Object, e As EventArgs) Handles cboGroup.TextChanged
        ''for the Entity
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same exclusion as the base entity and group pair, applied to the aggregate lookups.
    ''' </summary>
    Private Sub cboAgrEntity_TextChanged(sender As Object, e As EventArgs) Handles cboAgrEntity.TextChanged
        ''for the group
        If cboAgrEntity.Text > "" Then
            cboAgrGroup.Text = ""
        End If
        If cboAgrEntity.Text.Trim = "" Then
            cboAgrGroup.Enabled = True
        Else
            cboAgrGroup.Enabled = False
        End If
    End Sub

    Private Sub cboAgrGroup_TextChanged(sender As Object, e As EventArgs) Handles cboAgrGroup.TextChanged
        ''for the Entity
        If cboAgrGroup.Text > "" Then
            cboAgrEntity.Text = ""
        End If
        If cboAgrGroup.Text.Trim = "" Then
            cboAgrEntity.Enabled = True
        Else
            cboAgrEntity.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Shared by both group lookups. The sender is cast to FMerge_LookUpDGV, so the cast throws if
    ''' the event comes from any other type.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding, cboAgrGroup.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear)
    End Sub

    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear)
    End Sub

    ''' <summary>
    ''' Shared column layout for the from and to year grids, called by both handlers above.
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

    Private Sub cboFromYear_TextChanged(sender As Object, e As System.EventArgs) Handles cboFromYear.TextChanged
        cboYearTextChangedDetail(cboFromYear, cboFromPeriod, True)
    End Sub

    Private Sub cboToYear_TextChanged(sender As Object, e As EventArgs) Handles cboToYear.TextChanged
        cboYearTextChangedDetail(cboToYear, cboToPeriod, False)
    End Sub

    ''' <summary>
    ''' bIsFrom tells gf_InitializePeriodLookUp whether it is building the start or the end period.
    ''' The load flag, year type and first year code are passed along unchanged.
    ''' </summary>
    Private Sub cboYearTextChangedDetail(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, ByRef bIsFrom As Boolean)
        Try
            ' A year change that fails is reported, and the period lookup is cleared and
            ' disabled.
            pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp(cboYearLookUp, cboPeriodLookUp, bIsFrom, bIsFromLoad, pclsRpt_JournalListingBYCOA.pgTransactionYearType, pclsRpt_JournalListingBYCOA.sFirstYearCode)
        Catch ex As Exception
            cboPeriodLookUp.Text = ""
            cboPeriodLookUp.Enabled = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboFromPeriod)
    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboToPeriod)
    End Sub

    ''' <summary>
    ''' The layout depends on which column the period lookup returns: year, quarter or period. Any
    ''' other ReturnValue leaves the grid as it is.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            Select Case cboPeriodLookUp.ReturnValue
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

    ''' <summary>
    ''' Shared by both entity lookups, with the same cast rule as the group handler.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding, cboAgrEntity.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The View and Sort By lookups share one layout, and both grids get the header "Detail Level".
    ''' </summary>
    Private Sub cboSystemParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding, cboSortBy.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''Render the report
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The progress thread is created before validation but started only if validation passes,
        ' so a failed validation leaves it unstarted.
        Dim tdProgress As New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            With pclsRpt_JournalListingBYCOA
                If .gf_Validate(mdiMain.ErrorProvider, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboView, cboSortBy) Then
                    mdiMain.Cursor = Cursors.WaitCursor
                    tdProgress.Priority = Threading.ThreadPriority.Highest
                    tdProgress.IsBackground = True
                    tdProgress.Start()
                    ' A non-blank period text is turned into its code with ReturnID before the
                    ' report runs. Text of only spaces is reset to "".
                    If cboFromPeriod.Text.Trim <> "" Then
                        cboFromPeriod.ReturnID(cboFromPeriod.Text, Me.cboFromPeriod.ReturnValue)
                    Else
                        cboFromPeriod.Text = ""
                    End If

                    If cboToPeriod.Text.Trim <> "" Then
                        cboToPeriod.ReturnID(cboToPeriod.Text, Me.cboToPeriod.ReturnValue)
                    Else
                        cboToPeriod.Text = ""
                    End If
                    ' The report runs on the UI thread while the progress thread runs beside it.
                    ' Afterwards the cursor and the loading circle are reset, and DoEvents lets
                    ' the UI update.
                    .gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboAgrGroup, cboAgrEntity, cboView, chkAllGroup, chkExcludeAutoReversal, chkChangePLDivtoRE, cboSortBy)
                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            ' On failure the wait cursor and the loading circle are reset before the error is
            ' reported.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The lookups are cleared before they are disabled. Clearing fires the TextChanged handlers,
    ''' which enable the other lookup of the pair, so disabling afterwards keeps both off. The
    ''' aggregate lookups are not affected. Unchecking enables both base lookups.
    ''' </summary>
    Private Sub chkAllGroup_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAllGroup.CheckedChanged
        mdiMain.ErrorProvider.Clear()
        If chkAllGroup.Checked Then
            cboGroup.Text = ""
            cboEntity.Text = ""
            cboGroup.Enabled = False
            cboEntity.Enabled = False
        Else
            cboGroup.Enabled = True
            cboEntity.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' These two options only clear the validation markers, and their values are read when the
    ''' report is processed.
    ''' </summary>
    Private Sub chkCommon_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkExcludeAutoReversal.CheckedChanged, chkChangePLDivtoRE.CheckedChanged
        mdiMain.ErrorProvider.Clear()
    End Sub

End Class
