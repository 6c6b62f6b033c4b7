' Runs a Windows Forms screen that exports data for a selected group and period to a chosen
' folder. On load it reads this form's saved default directory and passes the location box, the
' group and period lookups and that directory to pclsExportGroup.gf_IntializeForm. Once the form
' is shown, it closes unless the user's group may view it. Export checks batch-process security,
' validates the inputs, then hands the controls to ExportData, which reports through the progress
' bar and status label.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsGlobal
Imports FMergeBusiness.clsGlobal.FMergeProducts
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports System.Transactions
Imports System.Security.Principal
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports System.Windows.Forms.MessageBox
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel
Public Class C_Export_Group
    Inherits DrateTix.bsFormSingle

#Region "Declaration"
    ''' <summary>
    ''' Shared helper for validation, lookup setup and export; its pgTransactionYearType picks which
    ''' period columns are shown.
    ''' </summary>
    Dim pclsExportGroup As New clsExportGroup
    ''' <summary>
    ''' Fallback folder for the browse dialog; set on load and replaced when a new default is saved.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    Dim currentAssemblyFullName As String = ""
#End Region

#Region "Form Event"

    Private Sub C_Export_Group_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Used with the form name as the key for loading and saving the default directory.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name

        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        pclsExportGroup.gf_IntializeForm(txtExportLocation, Me.Text, cboGroup, cboPeriod, lblFromPeriod, sConsoleDefaultDir)

    End Sub

    Private Sub C_Export_Group_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '--Check if user has authority to view this screen
        If Not gf_ValidateAllowViewForm("ExportSubGrp", UserGroupId, False) Then
            ' The Return skips any further handling once the form is closing.
            Me.Close()
            Return
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        Dim dgv As DataGridView
        dgv = cboGroup.frmLookUpDGV.dgvLookUp

        ' Hides the code columns so the lookup shows only the entity name.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Entity Name"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        Dim dgv As DataGridView
        dgv = cboPeriod.frmLookUpDGV.dgvLookUp

        ' "Year" and "Quarter" get their own layouts; any other value is treated as a period list,
        ' which also hides RowNo.
        If pclsExportGroup.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsExportGroup.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If
        dgv = Nothing
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Makes sure the default directory exists before it may be used as the starting path.
        CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        ' Seeds the path only while the dialog has none: the typed location if that folder exists,
        ' otherwise the default directory. Later opens keep the last selection.
        If FolderBrowserDialog.SelectedPath = "" Then
            If IsDBStrNull(txtExportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtExportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtExportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        ' Cancelling leaves the current export location unchanged.
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Return
        End If
    End Sub

#End Region

#Region "Tool Strip"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        With pclsExportGroup
            ' If the security check fails, this code does nothing and shows no message.
            If .gf_ValidateBatchProcessUserSecurities Then
                If .gf_Validate(mdiMain.ErrorProvider, cboPeriod, cboGroup, _
                                         txtExportLocation) Then
                    .ExportData(txtExportLocation, _
                                ProgressBar, _
                                cboGroup, _
                                cboPeriod, _
                                lblStatus, _
                                Me.Name)
                Else
                    Exit Sub
                End If
            End If
        End With
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        With pclsExportGroup
            ' Only the location is validated here, because group and period don't matter for
            ' saving a directory.
            If .gf_Validate(mdiMain.ErrorProvider, txtExportLocation) Then

                gf_SetDefaultDir(txtExportLocation.Text, Me.Name, currentAssemblyFullName)

                ' Keeps the in-memory copy in step, so later browsing uses the new default without
                ' reloading the form.
                sConsoleDefaultDir = txtExportLocation.Text
            Else
                Exit Sub
            End If
        End With
    End Sub


#End Region

End Class
