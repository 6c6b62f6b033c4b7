' A Windows form that gathers cash-flow error-tracking report criteria (period, group or entity,
' main and sub category, variance options, monthly or YTD) and an export folder, then hands them
' to clsRptCFWReconErrorTrackTool to validate and build the report. Group and entity are mutually
' exclusive: text in one clears and disables the other. The checkbox handlers keep the category
' pickers and variance options consistent, and ps_chkEntityVariance routes every enable or disable
' of the entity-variance box so that chkAllSubCat is re-evaluated. Earlier selections are restored
' on load and saved on close when chkSaveUponClosing is ticked.
Option Explicit On
Imports System
Imports System.Data.SqlClient
Imports FMergeBusiness.clsRptFormSetting
Imports FMergeBusiness.clsConstant
Imports ValsaNo.clsRptCFWReconErrorTrackTool
Imports System.Threading
Imports FMergeBusiness

Public Class Rpt_CF_W_Recon_ErrorTrack_Tool

    ''' <summary>
    ''' Helper objects that fill the lookup controls; pclsNonCash also supplies the period type that
    ''' decides which period columns are shown.
    ''' </summary>
    Private pclsNonCash As New FMergeBusiness.clsCFErrorTrack_NonCash
    Private pclsCashFlowStatement As New FMergeBusiness.clsCashFlowStatement
    Private pclsRptCFForexSupporting As New FMergeBusiness.clsRptCFForexSupporting

    Private objError As New ErrorProvider
    Private pclsRptCFWReconErrorTrackTool As New clsRptCFWReconErrorTrackTool

#Region "Form Level"
    ''' <summary>
    ''' Any error while saving is swallowed, so a failed save never stops the form from closing.
    ''' </summary>
    Private Sub Rpt_CF_W_Recon_ErrorTrack_Tool_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                gs_Save_Rpt_CF_W_Recon_ErrorTrack_Tool(Me.Name, cboGroup, cboEntity, chkAllSubCat, chkSubCatWithVariance, cboMainCategory, cboSubCategory, chkEntityVariance, rdMonthly, rdYTD)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_CF_W_Recon_ErrorTrack_Tool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lookups are initialized and the default export path is set before the previous
        ' settings are applied, so restored values land on controls that are already populated.
        pclsNonCash.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod)
        pclsRptCFForexSupporting.gf_IntializeForm(cboMainCategory)

        With txtExportLocation
            ' btnBrowse_Click assumes the path ends in the 7-character "\Export" suffix set here.
            .Text = Application.StartupPath & "\Export"
            .Enabled = False
        End With

        gf_initializeCheckBox(chkSaveUponClosing)
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        ' The view-permission check runs after the form is set up; if it fails, the form closes.
        If clsData.gf_ValidateAllowViewForm("CashFlowRpt", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Group Event"

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' "> """ is true for any non-empty text, even spaces, so typing an entity always clears
        ' the group.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        ' The entity-variance option is offered only when no entity is chosen and "all sub
        ' categories" is unticked.
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            ps_chkEntityVariance(Not chkAllSubCat.Checked)
        Else
            cboGroup.Enabled = False
            ps_chkEntityVariance(False)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the entity handler: any group text clears the entity and locks the entity picker
    ''' until the group is emptied again.
    ''' </summary>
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

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Key columns stay in the lookup grid but are hidden; only the readable columns are shown.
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
#End Region

#Region "Period Event"
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The grid's columns depend on the period type: "Year" and "Quarter" have their own
            ' layouts, and any other value is treated as a fiscal period.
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
#End Region

#Region "Main Sub Category Event"

    Private Sub cboMainCategory_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMainCategory.DataCompleteBinding
        With cboMainCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_MainCategoryCode").Visible = False
            .Columns("MainCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboMainCategory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMainCategory.TextChanged
        ' The sub category is cleared and its list is reloaded for the new main category, so a sub
        ' category from another main category cannot be kept.
        cboSubCategory.Text = ""
        pclsCashFlowStatement.gf_SubCat(cboMainCategory, cboSubCategory)
        If cboMainCategory.Text.Trim = "" Then
            cboSubCategory.Enabled = False
        Else
            cboSubCategory.Enabled = True
        End If
    End Sub

    Private Sub cboSubCategory_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSubCategory.DataCompleteBinding
        With cboSubCategory.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SubCategoryCode").Visible = False
            .Columns("SubCategoryCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "Button Event"
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validation comes first, and the progress thread starts only if it passes; otherwise nothing
    ''' is generated and only the cursor is reset.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim thrProgress As Threading.Thread
            thrProgress = Nothing
            thrProgress = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)


            With pclsRptCFWReconErrorTrackTool
                If .gf_Validate(objError, cboFromPeriod, cboGroup, cboEntity, cboMainCategory, cboSubCategory, txtExportLocation) Then

                    thrProgress.Priority = Threading.ThreadPriority.Highest
                    ' As a background thread, the progress display cannot keep the process alive
                    ' after the form ends.
                    thrProgress.IsBackground = True
                    thrProgress.Start()

                    ' The report is built on the UI thread while the background thread shows
                    ' progress; the spinner is switched off once it returns.
                    .gf_LoadErrorTrackReport(cboFromPeriod, cboGroup, cboEntity, cboSubCategory, chkSubCatWithVariance, chkEntityVariance, txtExportLocation.Text, rdYTD)
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            ' On failure the cursor and spinner are reset before the shared error handler reports
            ' the exception.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#Region "Export Report Event"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim strPath As String

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        If clsExtended.IsDBStrNull(txtExportLocation.Text) <> "" Then
            strPath = txtExportLocation.Text
            ' This removes the trailing "\Export": "C:\App\Export" becomes "C:\App", and that
            ' folder is preselected only if it exists.
            strPath = strPath.Substring(0, txtExportLocation.Text.Length - 7)
            If System.IO.Directory.Exists(strPath) Then
                FolderBrowserDialog.SelectedPath = strPath
            End If
        End If

        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' "\Export" is added to the chosen folder; if the dialog is cancelled, the current
            ' path stays as it is.
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath + "\Export"
        Else
            Return
        End If

    End Sub
#End Region

#Region "Checkbox"
    Private Sub chkAllSubCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllSubCat.CheckedChanged
        ' Clearing the main category also fires its TextChanged handler, which clears and disables
        ' the sub category.
        cboMainCategory.Text = ""
        cboSubCategory.Text = ""
        If chkAllSubCat.Checked Then
            cboMainCategory.Enabled = False
            cboSubCategory.Enabled = False
            chkSubCatWithVariance.Enabled = False
            ' Selecting all sub categories rules out picking a category, the
            ' sub-category-with-variance filter and the entity-variance option.
            ps_chkEntityVariance(False)
        Else
            cboMainCategory.Enabled = True
            ' The main category was just cleared, so in practice this leaves the sub category
            ' disabled until a main category is chosen.
            cboSubCategory.Enabled = cboMainCategory.Text.Trim <> ""
            chkSubCatWithVariance.Enabled = True
            ' When unticked, entity variance is re-enabled only if no entity is chosen, matching
            ' the rule in cboEntity_TextChanged.
            If cboEntity.Text.Trim <> "" Then
                ps_chkEntityVariance(False)
            Else
                ps_chkEntityVariance(True)
            End If
        End If

    End Sub

    Private Sub chkSubCatWithVariance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubCatWithVariance.CheckedChanged
        cboMainCategory.Text = ""
        cboSubCategory.Text = ""
        If chkSubCatWithVariance.Checked Then
            cboMainCategory.Enabled = False
            cboSubCategory.Enabled = False
            ' This box and chkAllSubCat lock each other, so at most one of the two filters can be
            ' active.
            chkAllSubCat.Enabled = False
        Else
            cboMainCategory.Enabled = True
            cboSubCategory.Enabled = cboMainCategory.Text.Trim <> ""
            chkAllSubCat.Enabled = True
        End If

    End Sub

    Private Sub chkEntityVariance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEntityVariance.CheckedChanged
        ' chkAllSubCat ends up enabled only when neither entity variance nor sub category with
        ' variance is ticked.
        If chkEntityVariance.Checked Then
            chkAllSubCat.Enabled = False
        Else
            chkAllSubCat.Enabled = True
            If chkSubCatWithVariance.Checked Then
                chkAllSubCat.Enabled = False
            Else
                chkAllSubCat.Enabled = True
            End If

        End If
    End Sub

    Private Sub ps_chkEntityVariance(ByRef blnOption As Boolean)
        ' Disabling the box also unticks it, so a hidden choice is never passed to the report.
        If Not blnOption Then
            chkEntityVariance.Checked = False
        End If
        chkEntityVariance.Enabled = blnOption
        ' The handler is called directly because setting Checked to the value it already has
        ' raises no CheckedChanged event, yet chkAllSubCat must still be re-evaluated; the handler
        ' does not use sender or e.
        chkEntityVariance_CheckedChanged(Nothing, Nothing)
    End Sub
#End Region

End Class
