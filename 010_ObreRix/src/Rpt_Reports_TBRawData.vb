' Form where the user picks a period range, an entity and a detail level, then builds a report.
' Loading, period-lookup formatting, validation and generation go through one shared
' clsRptTBRawData instance. On load the helper fills the lookups, and any saved settings are then
' restored. On show, access is checked and the form closes if it is refused. Processing validates
' first, starts a background thread for the loading display, and generates the report on the UI
' thread. On closing, the choices are saved if the user asked for that.
Imports ValsaNo.FMergeConst
Imports FMergeBusiness
Public Class Rpt_Reports_TBRawData
    ''' <summary>
    ''' The single helper is used by load, validation and generation, and its pgTransactionYearType
    ''' also controls how the period lookups are formatted.
    ''' </summary>
    Dim pclsRptTBRawData As New clsRptTBRawData
    ''' <summary>
    ''' A separate mdiMain instance, used only for its ErrorProvider during validation and disposed
    ''' together with this form.
    ''' </summary>
    Private fMdiForm As mdiMain = New mdiMain

#Region " Control "
    Private Sub Rpt_Reports_TBRawData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The entity, level and remove-zero choices are written first and then persisted by
            ' gf_SaveDataSet. Exceptions are ignored, so a failed save never stops the form from
            ' closing.
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Reports_TBRawData(Me.Name, cboEntity, cboLevel, chkRemoveZero)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_Reports_TBRawData_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
    Private Sub Rpt_Reports_TBRawData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The lookups are filled before the previous settings are applied, so restored values land
        ' on controls that are already populated.
        Call pclsRptTBRawData.gf_IntializeForm(cboFromPeriod, cboToPeriod, cboEntity, lblFromPeriod, lblToPeriod, cboLevel)
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub
    Private Sub Rpt_Reports_TBRawData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' If the user group may not view "TBRawDataRpt", the form closes straight after its first
        ' display.
        If Not clsData.gf_ValidateAllowViewForm("TBRawDataRpt", clsData.UserGroupId, True) Then Me.Close()
    End Sub
#End Region

#Region " Lookup "
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboToPeriod)
    End Sub
    ''' <summary>
    ''' Shared by both period lookups. With pgTransactionYearType "Year", both code columns are
    ''' hidden and FiscalYear is relabelled. With "Quarter", only Fin_Period_Code is hidden. Any
    ''' other value falls back to the per-period layout.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal cboPeriod As DrateTix.FMerge_LookUp)
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsRptTBRawData.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptTBRawData.pgTransactionYearType = "Quarter" Then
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
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Nothing happens unless gf_Validate returns True, and errors from validation or generation
    ''' are caught below.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Try
            If pclsRptTBRawData.gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboToPeriod, cboEntity, cboLevel) = True Then
                mdiMain.Cursor = Cursors.WaitCursor
                ' splash screen starts
                Dim thread As System.Threading.Thread
                thread = Nothing
                ' As a background thread, the progress display cannot keep the application running
                ' after the main form exits.
                thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                thread.Priority = Threading.ThreadPriority.Highest
                thread.IsBackground = True
                thread.Start()

                ' This runs synchronously on the UI thread, so the cursor and splash reset below
                ' happen only after generation returns.
                Call pclsRptTBRawData.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboToPeriod, cboEntity, chkRemoveZero, cboLevel)

                mdiMain.Cursor = Cursors.Default
                ' close splash screen starts
                SplashFrom.LoadingCircle1.Active = False
                ' Pending messages are pumped so the stopped loading circle repaints before
                ' control returns.
                Call Application.DoEvents()
                ' close splash screen end
            End If
        Catch ex As Exception
            ' Restores the cursor and stops the splash when validation or report generation throws,
            ' then shows the error.
            mdiMain.Cursor = Cursors.Default
            ' The Nothing check covers a failure that occurs before the splash form exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Call Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
End Class
