' Collects a reporting period, either a group or an entity, and a main and sub category, then
' exports cash flow reconciliation supporting data to a folder. Load fills the lookups through
' helper objects and restores the saved filter settings, and Shown closes the form again when the
' user group may not view it. Group and entity exclude each other, and the main category drives
' the sub category list. Process validates the filters and the export folder, starts a background
' progress thread and then runs the export on the form's own thread. Closing saves the filters
' only when the checkbox is ticked.
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
Imports ObreRix.globalModule

Public Class Rpt_Recon_Supporting_E
    Inherits DrateTix.bsFormSingle

    Dim pclsNonCash As New clsCFErrorTrack_NonCash
    Dim pclsCashFlowStatement As New clsCashFlowStatement
    Dim pclsRptCFEntryReconciliationSupporting As New clsRptCFEntryReconciliationSupporting
    ''' <summary>
    ''' A private mdiMain instance whose ErrorProvider is passed to every validation and export
    ''' call, so it must live as long as the form.
    ''' </summary>
    Dim fMdiForm As New mdiMain

    Private Sub Rpt_Recon_Supporting_E_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Releases the mdiMain created by the field above, which nothing else disposes.
        fMdiForm.Dispose()
    End Sub

#Region "Control Level"
    Private Sub Rpt_Recon_Supporting_E_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any failure while saving settings is swallowed so that closing the form is never
        ' blocked.
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Reports_CFForex_Supporting(Me.Name, cboGroup, cboEntity, cboMainCategory, cboSubCategory)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Recon_Supporting_E_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Period, group and entity lookups are set up by the non-cash helper, which also sets the
        ' year type read when the period grid is bound.
        pclsNonCash.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod)
        pclsRptCFEntryReconciliationSupporting.gf_IntializeForm(cboMainCategory)

        With txtExportLocation
            ' Default export path; the browse button relies on this ending in "\Export".
            .Text = Application.StartupPath & "\Export"
            .Enabled = False
        End With

        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after the checkbox is initialized, so restored settings override those defaults.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

    End Sub

    Private Sub Rpt_Recon_Supporting_E_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' If the check fails the form is closed right after it appears.
        If clsData.gf_ValidateAllowViewForm("CashFlowRpt", clsData.UserGroupId, False) = False Then
            Close()
        End If

    End Sub
#End Region

#Region "Initialize Form: Actual Control Level"
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text counts, including spaces, so " " clears the group but, after
        ' trimming, still leaves the group enabled.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim() = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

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

            ' The period grid has different columns for year, quarter and period lookups, so the
            ' hidden and renamed columns depend on the year type.
            If pclsNonCash.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsNonCash.pgTransactionCashFlowYearType = "Quarter" Then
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

    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        With cboMainCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_MainCategoryCode").Visible = False
            .Columns("MainCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboMainCategory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        ' The sub category is cleared before its list is reloaded, so a code from the old main
        ' category cannot remain selected.
        cboSubCategory.Text = ""
        pclsCashFlowStatement.gf_SubCat(cboMainCategory, cboSubCategory)
        If cboMainCategory.Text.Trim() = "" Then
            cboSubCategory.Enabled = False
        Else
            cboSubCategory.Enabled = True
        End If
    End Sub

    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding
        With cboSubCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SubCategoryCode").Visible = False
            .Columns("SubCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim strFolder As String

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtExportLocation.Text) <> "" Then
            strFolder = txtExportLocation.Text
            ' Drops the last seven characters, the length of "\Export", so "C:\App\Export" opens
            ' the dialog at "C:\App".
            strFolder = strFolder.Substring(0, txtExportLocation.Text.Length - 7)
            If System.IO.Directory.Exists(strFolder) Then
                FolderBrowserDialog.SelectedPath = strFolder
            End If
        End If

        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            ' Exports always go into an "Export" subfolder of the chosen folder; on cancel the old
            ' path is kept.
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath & "\Export"
        Else
            Exit Sub
        End If
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Cursor = Cursors.WaitCursor
            Dim tRun As System.Threading.Thread = Nothing
            ' The thread is created up front but only started when every validation and the folder
            ' check pass.
            tRun = New System.Threading.Thread(AddressOf BackgroundProcessBar)

            With pclsRptCFEntryReconciliationSupporting
                ' Filters are validated first and the export location second, so folder errors are
                ' only shown once the filters are valid.
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboMainCategory, cboSubCategory) = True Then

                    If .gf_Validate(fMdiForm.ErrorProvider, txtExportLocation) = True Then

                        If clsExtended.CheckFolderExists(txtExportLocation.Text) Then

                            tRun.Priority = System.Threading.ThreadPriority.Highest
                            ' As a background thread it will not keep the application running
                            ' after the form closes.
                            tRun.IsBackground = True
                            tRun.Start()

                            ' The export runs synchronously here while the progress thread runs; a
                            ' False result shows the "ExportFail" message instead of throwing.
                            If .gf_ExportCFReconciliation(fMdiForm.ErrorProvider, _
                                                txtExportLocation.Text, cboGroup, cboEntity, cboSubCategory, cboFromPeriod) = False Then
                                gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If

                            ' The loading circle is stopped whether the export succeeded or
                            ' failed.
                            SplashFrom.LoadingCircle1.Active = False

                        End If

                    End If

                End If
            End With

            ' The cursor is reset on every normal path, including when a validation fails.
            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            Cursor = Cursors.Default
            ' SplashFrom may not exist yet if the error happened before the progress thread
            ' started.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

#End Region

End Class
