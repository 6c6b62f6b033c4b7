' Runs the OCIMinorityShareofprofit report form. On load, a helper object fills the group,
' investing company and period lookups, previously saved settings are restored, and a permission
' check may then close the form at once. After each lookup binds, its grid is shaped, and the
' period columns shown depend on the helper's pgTransactionYearType. Processing validates the four
' lookups through the same helper, starts a background progress thread and builds the report on
' the calling thread. On closing, the group and investing company choices are saved when the save
' checkbox is ticked.
Imports FMergeBusiness

Public Class Rpt_OCIMinorityShareofprofit

    ''' <summary>
    ''' This one helper instance is shared by load, period-grid shaping, validation and processing,
    ''' so its pgTransactionYearType controls which period columns are present.
    ''' </summary>
    Dim pclsOCIMinorityShareofprofit As New clsOCIMinorityShareofprofit
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Passed as the host form to gf_ProcessReport on every Process click.
    ''' </summary>
    Dim fMdiForm As New Form

    ' Save control(s) on closing form(s) and Set Default Text Value on Form Load
    Private Sub Rpt_OCIMinorityShareofprofit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A failure while saving never blocks closing the form.
        Try
            If chkSaveUponClosing.Checked = True Then
                ' Only the group and investing company lookups are handed over for saving; the
                ' period selections are not.
                clsRptFormSetting.gs_Save_Rpt_OCIMinorityShareofprofit(Me.Name, cboGroup, cboInvestingCo)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Rpt_OCIMinorityShareofprofit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        pclsOCIMinorityShareofprofit.gf_IntializeForm(cboGroup, cboInvestingCo, cboFromPeriod, lblFromPeriod, cboToPeriod, lblToPeriod)
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Previous settings are restored only after the helper has set up the lookups.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        cboGroup.Focus()

        ' The permission check comes after initialisation and restore, so a user without access
        ' still runs that setup before the form closes.
        If gf_ValidateAllowViewForm("OCIRpt", UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Sub Group "
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        With cboInvestingCo.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Sub Group "
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Call cboPeriod_DataBindingComplete(cboFromPeriod)

    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        Call cboPeriod_DataBindingComplete(cboToPeriod)
    End Sub

    ''' <summary>
    ''' Both period lookups use this method. "Year" hides the period and year codes, "Quarter"
    ''' relabels the quarter column, and any other value is treated as plain periods. For example,
    ''' "Quarter" leaves Fin_Quater_Code visible under the heading "Financial Quarter".
    ''' </summary>
    Private Sub cboPeriod_DataBindingComplete(ByVal cboObj As DrateTix.FMerge_LookUp)
        With cboObj.frmLookUpDGV.dgvLookUp
            If pclsOCIMinorityShareofprofit.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsOCIMinorityShareofprofit.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If

        End With
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thread As Threading.Thread = Nothing
        ' The thread is created before validation but is started only if validation passes.
        thread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            If pclsOCIMinorityShareofprofit.gf_Validate(ErrorProvider, cboFromPeriod, cboToPeriod, cboGroup, cboInvestingCo) Then
                Me.Cursor = Cursors.WaitCursor
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                ' The progress display runs on the background thread while gf_ProcessReport runs
                ' on this thread, so this method returns only after the report has been produced.
                thread.Start()
                pclsOCIMinorityShareofprofit.gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container, cboFromPeriod, cboToPeriod, cboGroup, cboInvestingCo, Me)
                Me.Cursor = Cursors.Default
                ' Stops the loading animation once processing returns; DoEvents then lets pending
                ' UI messages run.
                SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here because the exception may come from
            ' validation, before the progress thread was started.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

End Class
