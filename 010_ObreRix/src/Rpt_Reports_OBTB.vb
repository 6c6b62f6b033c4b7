' Lets the user pick an entity and a detail level and hands them, with a remove-zero option, to
' pclsOBTrialBalance, which builds the report into a new Rpt_Container under mdiMain. Load fills
' both lookups, defaults the level and restores saved settings. Shown then closes the form if the
' user group may not view it. Process validates the selections and starts a background progress
' thread before building the report on the UI thread.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsGlobalChart
Imports FMergeBusiness.clsConstants
Imports FMergeBusiness.clsConst_TextLyt_BALSHT_1
Imports FMergeBusiness.clsConst_TextLyt_BALSHT_2
Imports FMergeBusiness.clsConst_BusGroupId
Imports FMergeBusiness.clsRptFormSetting
Imports ValsaNo.Erase_Array

Public Class Rpt_Reports_OBTB
    Dim pclsOBTrialBalance As New FMergeBusiness.clsOBTrialBalance
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' A separate mdiMain instance, used only for its ErrorProvider during validation and disposed
    ''' with this form. Cursor changes and the report's parent use the default mdiMain instead.
    ''' </summary>
    Dim fMdiForm As New mdiMain

    Private Sub Rpt_Reports_OBTB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception while saving is swallowed, so closing always goes ahead.
        Try
            If chkSaveUponClosing.Checked Then
                gs_Save_Rpt_Reports_OBTB(Me.Name, cboEntity, cboLevel, chkRemoveZero)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub Rpt_Reports_OBTB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
    Private Sub Rpt_Reports_OBTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsOBTrialBalance.gf_IntializeForm(cboEntity)
        pclsProfitLoss.gf_IntializeForm(cboLevel)
        ' Runs after gf_IntializeForm has filled cboLevel, so parameter ID "1" can be found as the
        ' default.
        cboLevel.ReturnID("1", "ParameterID")
        gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after the defaults are set, so restored settings replace them.
        FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub
    Private Sub Rpt_Reports_OBTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If Not gf_ValidateAllowViewForm("OpenTBRpt", UserGroupId, True) Then Me.Close()

    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp

            ' Key columns are hidden so the lookup shows only the description.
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
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try

            Dim threadJob As System.Threading.Thread
            'Processing
            threadJob = Nothing
            ' Created before validation but started only if validation passes.
            threadJob = New System.Threading.Thread(AddressOf BackgroundProcessBar)

            If pclsOBTrialBalance.gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboLevel) Then

                mdiMain.Cursor = Cursors.WaitCursor
                'dummy job 
                threadJob.Priority = Threading.ThreadPriority.Highest
                ' A background thread does not keep the process alive after the forms close.
                threadJob.IsBackground = True
                threadJob.Start()
                ' Runs synchronously, so the cursor and loading circle are reset only after the
                ' report finishes.
                pclsOBTrialBalance.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboEntity, chkRemoveZero, cboLevel)
                mdiMain.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False
                ' Lets pending UI messages run so the stopped loading circle repaints.
                Application.DoEvents()
            End If
            'Processing
        Catch ex As Exception
            ' Resets the cursor and loading circle before reporting the error, so the form stays
            ' usable.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
End Class
