' Collects an entity, a detail level and a remove-zero flag, and hands them to pclsRptTBRawData,
' which fills the lookups on load, validates the choices and builds the report on Process. Load
' restores earlier settings, and Shown closes the form when the user group may not view it.
' Closing saves the choices only when the save box is ticked. Before the report is built on the UI
' thread, a background thread runs BackgroundProcessBar; the wait cursor and loading circle are
' reset afterwards, whether the run succeeds or fails.
Imports FMergeBusiness.clsRptFormSetting
Imports DrateTix.FMerge_LookUp
Imports FMergeBusiness

Public Class Rpt_Reports_OBTBRawData

    Private pclsRptTBRawData As New FMergeBusiness.clsRptTBRawData
    Private fMdiForm As New mdiMain

    Private Sub Rpt_Reports_OBTBRawData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.chkSaveUponClosing.Checked Then
                ' Any exception while saving is caught, so the form still closes.
                Call gs_Save_Rpt_Reports_TBRawData(Me.Name, Me.cboEntity, Me.cboLevel, Me.chkRemoveZero)
                Call gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_Reports_OBTBRawData_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' fMdiForm is a private mdiMain instance, used here only for its ErrorProvider, so it is
        ' disposed with this form.
        fMdiForm.Dispose()
    End Sub
#Region "Form Event"
    Private Sub Rpt_Reports_OBTBRawData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call pclsRptTBRawData.gf_IntializeForm(Nothing, Nothing, Me.cboEntity, Nothing, Nothing, Me.cboLevel)
        Call gf_initializeCheckBox(Me.chkSaveUponClosing)
        Call FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub

    Private Sub Rpt_Reports_OBTBRawData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnAllowView As Boolean = clsData.gf_ValidateAllowViewForm("OpenTBRawDataRpt", clsData.UserGroupId, True)
        If Not blnAllowView Then
            ' Closing from Shown still raises FormClosing, so settings may be saved even when
            ' viewing is refused.
            Me.Close()
        End If
    End Sub
#End Region
#Region "Combo Event"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgv As DataGridView = Me.cboEntity.frmLookUpDGV.dgvLookUp
        ' Key and row-number columns are hidden, leaving Description relabelled at 105 pixels
        ' wide.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Entity Name"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        Dim dgv As DataGridView = Me.cboLevel.frmLookUpDGV.dgvLookUp
        ' The same layout applies to the detail-level grid, which has two hidden key columns.
        dgv.Columns("ParameterType").Visible = False
        dgv.Columns("ParameterID").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Detail Level"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub
#End Region

#Region "Form Toolbar Event"
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            With Me.pclsRptTBRawData
                ' If validation fails, nothing runs and errors appear through fMdiForm's
                ' ErrorProvider.
                If .gf_Validate(Me.fMdiForm.ErrorProvider, Nothing, Nothing, Me.cboEntity, Me.cboLevel) Then
                    mdiMain.Cursor = Cursors.WaitCursor
                    Dim th As Threading.Thread = Nothing
                    th = New Threading.Thread(AddressOf BackgroundProcessBar)
                    th.Priority = Threading.ThreadPriority.Highest
                    ' As a background thread, it won't keep the process alive if the application
                    ' exits mid-report.
                    th.IsBackground = True
                    th.Start()

                    ' This call is synchronous, so the cursor and loading circle reset only after
                    ' it returns.
                    Call .gf_ProcessOBTBReport(mdiMain, New MelbeTor.Rpt_Container, Me.cboEntity, Me.chkRemoveZero, Me.cboLevel)
                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' This goes through FormClosing, so the save-on-close setting still applies.
        Me.Close()
    End Sub

#End Region

End Class
