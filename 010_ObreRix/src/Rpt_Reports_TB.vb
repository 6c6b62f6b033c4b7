''' <summary>
''' Runs the report form for a trial balance: on load the trial-balance and profit-loss helpers fill
''' the period, entity and level lookups, level "1" is preselected and any saved settings are
''' restored. Once shown, the form closes itself unless the user group may view "TrialBalanceRpt".
''' The grid handlers hide and relabel lookup columns, and the period layout follows the
''' trial-balance helper's pgTransactionYearType. The detail level can only be changed when the from
''' and to periods match. Process validates the inputs, starts the indicator thread and builds the
''' report, and closing saves the settings if chkSaveUponClosing is ticked.
''' </summary>
Public Class Rpt_Reports_TB
    ''' <summary>
    ''' Holds pgTransactionYearType, which decides which period columns
    ''' cboPeriod_DataCompleteBinding shows.
    ''' </summary>
    Dim pclsTrialBalance As New FMergeBusiness.clsTrialBalance
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' A private mdiMain instance kept for its ErrorProvider during validation and disposed with
    ''' this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain
#Region "CheckBox Handling"
    Private Sub Rpt_Reports_TB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                ' Entity, level and remove-zero state are stored under the form's name and then
                ' persisted; any exception is swallowed so closing is never blocked.
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_TB(Me.Name, cboEntity, cboLevel, chkRemoveZero, Me)
                Call FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_Reports_TB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
#End Region

    Private Sub Rpt_Reports_TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsTrialBalance.gf_IntializeForm(Me.cboFromPeriod, Me.cboToPeriod, Me.cboEntity, Me.chkIncludeJournal, Me.chkRemoveZero, Me.lblFromPeriod, Me.lblToPeriod)
        pclsProfitLoss.gf_IntializeForm(cboLevel)
        ' Sets the same default level "1" that periodTextValidated restores; the saved settings
        ' loaded afterwards can override it.
        cboLevel.ReturnID("1", "ParameterID")

        '**Initialize CheckBox
        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)

        '*** Load saved Setting
        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

    End Sub

    Private Sub Rpt_Reports_TB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnExist As Boolean
        ' Checked in Shown, after the form is on screen, so a denied user sees it open and then
        ' close.
        blnExist = FMergeBusiness.clsData.gf_ValidateAllowViewForm("TrialBalanceRpt", FMergeBusiness.clsData.UserGroupId, True)

        If blnExist = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim mdgGrid As DataGridView = cboEntity.frmLookUpDGV.dgvLookUp
        With mdgGrid
            ' Names must match the lookup's columns; an unknown name gives Nothing and this line
            ' throws.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False


            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
        mdgGrid = Nothing
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboToPeriod)
    End Sub
    ''' <summary>
    ''' Both period lookups share this layout, and each year type hides different columns: "Year"
    ''' shows FiscalYear, "Quarter" relabels Fin_Quater_Code and anything else shows FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal cboPeriod As DrateTix.FMerge_LookUp)
        Dim mdgGrid As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        With mdgGrid
            If pclsTrialBalance.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrialBalance.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
        mdgGrid = Nothing
    End Sub
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        Dim mdgGrid As DataGridView = cboLevel.frmLookUpDGV.dgvLookUp
        With mdgGrid
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105

        End With
        mdgGrid = Nothing
    End Sub
    Private Sub cboFromPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.Validated
        periodTextValidated()
    End Sub

    Private Sub cboToPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToPeriod.Validated
        periodTextValidated()
    End Sub
    Private Sub periodTextValidated()
        ' Acts only when both periods have text, so clearing either one leaves the level control
        ' as it was.
        If cboFromPeriod.Text <> "" And cboToPeriod.Text <> "" Then
            If cboFromPeriod.Text = cboToPeriod.Text Then
                cboLevel.Enabled = True
            Else
                ' With different periods, for example a from period of P01 and a to period of P03,
                ' the level is forced back to "1" and locked.
                cboLevel.ReturnID("1", "ParameterID")
                cboLevel.Enabled = False
            End If
        End If
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            With pclsTrialBalance
                ' Periods and entity are validated first; the level is checked only if they pass,
                ' and errors show through fMdiForm's ErrorProvider.
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboToPeriod, Me.cboEntity) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboLevel) = True Then
                        mdiMain.Cursor = Cursors.WaitCursor

                        ' The indicator runs on its own background thread while gf_ProcessReport
                        ' blocks the UI thread; IsBackground stops it from keeping the process
                        ' alive.
                        Dim mBackgroundProcess As New System.Threading.Thread(AddressOf BackgroundProcessBar)
                        mBackgroundProcess.Priority = Threading.ThreadPriority.Highest
                        mBackgroundProcess.IsBackground = True
                        mBackgroundProcess.Start()

                        ' The report is built into a new Rpt_Container hosted by the default
                        ' mdiMain instance, not fMdiForm.
                        .gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboToPeriod, Me.cboEntity, Me.chkIncludeJournal, Me.chkRemoveZero, cboLevel)

                        mdiMain.Cursor = Cursors.Default

                        ' The loading indicator is stopped here and in the error handler.
                        SplashFrom.LoadingCircle1.Active = False
                        ' Lets the stopped indicator and the cursor repaint before control
                        ' returns.
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' SplashFrom is null-checked only here, since the failure may happen before it exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Closing raises FormClosing, which saves settings when the checkbox is ticked.
        Me.Close()
    End Sub



End Class
