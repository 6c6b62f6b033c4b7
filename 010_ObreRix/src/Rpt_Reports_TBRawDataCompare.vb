''' <summary>
''' Windows Forms report screen that collects an entity, a period, a base version, two comparison
''' versions and a view, then passes them to a business-layer object that validates them and builds
''' the report. On load, that object fills the lookup controls, and the settings saved earlier for
''' this form are restored. On closing, the selections are written back, but only when the save
''' checkbox is ticked. When the form is shown, it closes itself if the current user group may not
''' view it. Processing starts a background thread running BackgroundProcessBar, builds the report
''' on the calling thread, and then resets the cursor and the loading circle.
''' </summary>
Public Class Rpt_Reports_TBRawDataCompare

    ''' <summary>
    ''' Shared by the load, lookup-binding and process handlers; its pgTransactionYearType decides
    ''' which columns the period lookup shows.
    ''' </summary>
    Private pclsRptReportsTBRawDataCompare As New FMergeBusiness.clsRptReportsTBRawDataCompare
    ''' <summary>
    ''' A separate mdiMain instance owned by this form: only its ErrorProvider is used, for
    ''' validation, and it is disposed along with the form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub Rpt_Reports_TBRawDataCompare_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception while saving is caught and discarded, so a failed save never stops the
            ' form from closing.
            If Me.chkSaveUponClosing.Checked = True Then
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_TBRawDataCompare(Me.Name, Me.cboEntity, _
                                                                                      Me.cboBased, Me.cboCompareVerOne, Me.cboCompareVerTwo, Me.cboView)
                ' The selections are recorded first and then persisted in a separate call.
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_Reports_TBRawDataCompare_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Releases the mdiMain instance this form created in its field initializer.
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_TBRawDataCompare_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pclsRptReportsTBRawDataCompare.gf_IntializeForm(Me.cboFromPeriod, Me.cboEntity, Me.lblFromPeriod, _
                                                           Me.cboBased, Me.cboCompareVerOne, Me.cboCompareVerTwo, Me.cboView)
        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
        ' Restores the values previously saved under this form's Name, after the lookups and the
        ' checkbox have been set up.
        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub

    Private Sub Rpt_Reports_TBRawDataCompare_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim lblnResult As Boolean
        lblnResult = FMergeBusiness.clsData.gf_ValidateAllowViewForm("TBRawDataRpt", FMergeBusiness.clsData.UserGroupId, True)
        ' Closing from Shown means the form appears briefly before it is dismissed.
        If lblnResult = False Then Me.Close()
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' "Year" and "Quarter" get their own layouts, and any other value falls through to the
            ' period layout.
            If Me.pclsRptReportsTBRawDataCompare.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf Me.pclsRptReportsTBRawDataCompare.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboBased.DataCompleteBinding, cboCompareVerOne.DataCompleteBinding, cboCompareVerTwo.DataCompleteBinding
        ' Bound to all three version lookups, so the sender is cast to recover the raising
        ' control; a sender of another type would throw InvalidCastException.
        Dim FMerge_LookUpDGV As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With FMerge_LookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Version"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboView_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding
        With cboView.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("ParameterID").HeaderText = "Code"
            .Columns("ParameterID").Width = 70
            .Columns("Description").HeaderText = "Details"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim g_Thread As Threading.Thread

        Try
            ' Nothing runs unless validation returns True.
            If Me.pclsRptReportsTBRawDataCompare.gf_Validate(Me.fMdiForm.ErrorProvider, Me.cboFromPeriod, Me.cboEntity, Me.cboBased, _
                                            Me.cboCompareVerOne, Me.cboCompareVerTwo, Me.cboView) = True Then

                ' The cursor is changed on ObreRix.mdiMain, not on fMdiForm.
                ObreRix.mdiMain.Cursor = Cursors.WaitCursor
                g_Thread = Nothing
                ' The thread is started before gf_ProcessReport because the report runs on this
                ' thread; IsBackground keeps the thread from holding the application open.
                g_Thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                g_Thread.Priority = Threading.ThreadPriority.Highest
                g_Thread.IsBackground = True
                g_Thread.Start()

                ' A new Rpt_Container is created on every run.
                pclsRptReportsTBRawDataCompare.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, _
                                                                Me.cboFromPeriod, Me.cboEntity, Me.cboBased, _
                                                             Me.cboCompareVerOne, Me.cboCompareVerTwo, Me.cboView)

                ObreRix.mdiMain.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False
                ' DoEvents lets the UI repaint after the loading circle is turned off.
                Application.DoEvents()
            End If

        Catch ex As Exception
            ObreRix.mdiMain.Cursor = Cursors.Default
            ' SplashFrom is null-checked here because the failure may happen before it exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Closing this way still raises FormClosing, so the selections are saved when the checkbox is
    ''' ticked.
    ''' </summary>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

End Class
