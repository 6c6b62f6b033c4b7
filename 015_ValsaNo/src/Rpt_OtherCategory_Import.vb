' A report window where the user picks an entity and a from/to period, has them validated, and
' passes them to clsRptOtherCategoryImport to build the report in a new Rpt_Container. On load,
' the helper sets up the three lookups, earlier form settings are restored, and the "OCIRpt" view
' check can close the form. After each lookup binds, its grid columns are hidden or relabelled.
' The period layout depends on the helper's pgTransactionYearType. Closing the window saves
' settings only when the checkbox is ticked.
Imports FMergeBusiness

Public Class Rpt_OtherCategory_Import

    ''' <summary>
    ''' Single helper instance shared by load, period-grid shaping and processing.
    ''' </summary>
    Dim pclsRptOtherCategoryImport As New clsRptOtherCategoryImport
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' A blank Form made with the window and handed to gf_ProcessReport on every run.
    ''' </summary>
    Dim fMdiForm As New Form

    Private Sub Rpt_OtherCategory_Import_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                ' Only the entity lookup is passed for saving. A failed save never stops the
                ' window from closing.
                clsRptFormSetting.gs_Save_Rpt_OtherCategory_Import(Me.Name, cboEntity)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_OtherCategory_Import_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsRptOtherCategoryImport.gf_IntializeForm(cboEntity, cboFromPeriod, lblFromPeriod, cboToPeriod, lblToPeriod)
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Lookups and the checkbox are set up first, then saved settings are applied to the whole
        ' form.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        cboEntity.Focus()

        'Allow View Verification by User Group once Load
        If clsData.gf_ValidateAllowViewForm("OCIRpt", clsData.UserGroupId, True) = False Then Me.Close()
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Key and row-number columns are hidden, so the user sees only the description, labelled
        ' "Entity Name".
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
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
    ''' Shared by both period lookups so they stay in step. "Year" shows FiscalYear and "Quarter"
    ''' relabels the quarter column. Any other value, such as "Month", falls to the period layout.
    ''' </summary>
    Private Sub cboPeriod_DataBindingComplete(ByVal cboObj As DrateTix.FMerge_LookUp)
        With cboObj.frmLookUpDGV.dgvLookUp
            If pclsRptOtherCategoryImport.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptOtherCategoryImport.pgTransactionYearType = "Quarter" Then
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
        ' The thread is created on every click but started only when gf_Validate returns True.
        Dim xThreadOrderReceipt As New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            If pclsRptOtherCategoryImport.gf_Validate(ErrorProvider, cboFromPeriod, cboToPeriod, cboEntity) = True Then
                Me.Cursor = Cursors.WaitCursor

                xThreadOrderReceipt.Priority = System.Threading.ThreadPriority.Highest
                xThreadOrderReceipt.IsBackground = True
                xThreadOrderReceipt.Start()

                ' The report is built on the UI thread while the background thread runs. The
                ' cursor and loading circle are reset only after this returns.
                pclsRptOtherCategoryImport.gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container, _
                                                    cboFromPeriod, cboToPeriod, cboEntity, Me)

                Me.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False

                ' Lets pending window messages run so the restored cursor and stopped circle are
                ' painted.
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' On an error the cursor is restored, the loading circle stopped and the error shown.
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here, unlike on the success path.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, where the optional settings save happens.
    ''' </summary>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
End Class
