' Windows form that collects a period, two report group entities, a template pack, a setup grid
' and an Excel file path, then passes them to the clsTrxDataExtractExportConsol helper to validate
' and update the workbook. On load the helper fills the lookups, the stored default directory and
' previous settings are restored, and the form closes itself if the user lacks view permission or
' the opening-year check returns True. Changing the period or template pack rebuilds the setup
' grid. Process starts a background thread, then validates and updates, resetting the progress bar
' and label afterwards. On closing, the selections are saved only when the save checkbox is
' ticked.
Imports RalviRel
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports DrateTix
Imports GraphLibrary
Imports FMergeBusiness

Public Class Trx_DataExtractExport_Consol
    Inherits bsFormSingle

#Region "Variable Declared"

#Region " Class Variable"
    ''' <summary>
    ''' Every lookup, grid-setup, validation and Excel-update call on this form goes through this
    ''' one instance.
    ''' </summary>
    Private pclsTrxDataExtractExportConsol As New clsTrxDataExtractExportConsol
    ''' <summary>
    ''' Used only for the opening-year check run at load.
    ''' </summary>
    Private pclsCommonUseCode As New clsCommonUseCode
#End Region

#Region "  Indexing  "
#End Region

#Region " Object Reference "
    ''' <summary>
    ''' Shared by all validation calls so they can flag controls; it is cleared whenever the period,
    ''' template pack or either entity text changes.
    ''' </summary>
    Private objErrorProvider As New ErrorProvider

#End Region

#Region " Local Form Exception "
#End Region

#Region "Const"
#End Region

#Region " Sctructure "

#End Region

#Region " Variable Declared "
    'Form level variables to store the default directory per form
    'Each form will have seperate default directory
    'Each form will have sperate registry key to store the default directory
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Holds the executing assembly's simple name, set in Load; together with Me.Name it keys the
    ''' stored default directory, so it must be set before clearForm runs.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""
#End Region

#End Region

#Region "Form Auxiliary"

#Region "   pf_DGVDetailAddRow   "
    ''' <summary>
    ''' Adds a row only when the grid is empty, so repeated calls never leave more than that one
    ''' added row.
    ''' </summary>
    Private Sub pf_DGVDetailAddRow()
        Try

            '### Add In N Row ###
            If dgvSetup.Rows.Count = 0 Then
                dgvSetup.Rows.Add()
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

#Region " Event Handles"

#Region " Form Control Events "

    Private Sub Trx_DataExtractExport_Consol_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        pf_DGVDetailAddRow()
    End Sub

    ''' <summary>
    ''' Nothing sets e.Cancel and failures are swallowed, so a failed settings save never stops the
    ''' form from closing.
    ''' </summary>
    Private Sub Trx_DataExtractExport_Consol_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Trx_DataExtractExport_Consol(Me.Name, cboRptGrpEntity1, cboRptGrpEntity2, cboTemplatePack, txtExportLocation)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Trx_DataExtractExport_Consol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The helper receives the lookups, the period label and the grid together, so it can set
        ' them up in one call.
        pclsTrxDataExtractExportConsol.gf_IntializeForm(cboFromPeriod, cboRptGrpEntity1, cboRptGrpEntity2, cboTemplatePack, lblFromPeriod, dgvSetup, _
                                                        "10000")
        ' Must come before clearForm, which passes this name when loading the default directory.
        currentAssemblyFullName = Assembly.GetExecutingAssembly.GetName.Name
        clearForm()
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after the checkbox is initialised, so the restored settings apply to controls that
        ' are already set up.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        ' On a failed permission check the form closes and returns at once, so the opening-year
        ' check is skipped.
        If clsData.gf_ValidateAllowViewForm("DataExtractExpTrans", clsData.UserGroupId, False) = False Then
            Me.Close()
            Return
        End If
        validateOpeningYear()
    End Sub

#Region "validate opening year"
    ''' <summary>
    ''' When gf_checkOpeningYear returns True, the resource message is shown and the form closes
    ''' once it is dismissed with OK. Exceptions are swallowed, so a failing check leaves the form
    ''' open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Try
            Dim rtn As Boolean = False
            Dim msg As String
            Dim result As DialogResult
            msg = ""
            rtn = pclsCommonUseCode.gf_checkOpeningYear
            If rtn = True Then
                msg = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                result = MessageBox.Show(msg, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                If result = DialogResult.OK Then
                    pf_DGVDetailAddRow()
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#End Region


#Region "   Control Validated     "
    Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRptGrpEntity2.DataCompleteBinding, cboRptGrpEntity1.DataCompleteBinding
        'a)	Hide Entity Main Code and type columns.
        'To prevent if the user change the columns order and the index will change and invalid.

        Dim cbo As FMerge_LookUpDGV = CType(sender, FMerge_LookUpDGV)
        With cbo.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Etype").Visible = False
        End With
    End Sub
#End Region


#Region "    Control Text Changed     "

    ''' <summary>
    ''' Same call as the template pack handler, so the grid is rebuilt from both current selections
    ''' whichever one changes.
    ''' </summary>
    Private Sub cboFromPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        objErrorProvider.Clear()
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub
#End Region

#Region "   Control DataCompletebind     "
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue chooses the column set: "Year" and "Quarter" each get their own layout,
            ' and any other value is treated as a period list.
            If cboFromPeriod.ReturnValue = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf cboFromPeriod.ReturnValue = "Quarter" Then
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

#Region "  Lookup control validation "

    Private Sub cboTemplatePack_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplatePack.DataCompleteBinding
        With cboTemplatePack.frmLookUpDGV.dgvLookUp
            .Columns("Fin_DataExtractExport_TemptPack_Code").Visible = False
        End With

    End Sub
#End Region


#Region "   Control Text Changed     "
    Private Sub cboTemplatePack_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplatePack.TextChanged
        objErrorProvider.Clear()
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub
#End Region

#Region "Datagrid"

    ''' <summary>
    ''' Editing is cancelled when no cell is selected; otherwise the helper sets up the lookup for
    ''' the edited cell, and any error is shown in a message box.
    ''' </summary>
    Private Sub dgvSetup_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSetup.CellBeginEdit
        'To catch the look up datagrid
        Try
            If dgvSetup.SelectedCells.Count > 0 Then
                pclsTrxDataExtractExportConsol.gf_DatagridLookupColumn(dgvSetup, e.ColumnIndex, e.RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    'Handles Format Number .
    Private Sub dgvSetup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellEndEdit
        ' Clears the first selected cell's error text. For the NumberOfYrQtrPeriod column, it
        ' rewrites the value as a whole number with group separators, for example 1234.6 becomes
        ' "1,235" under an en-US culture.
        With dgvSetup
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                ' Row index -1 is the header row and is skipped.
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("NumberOfYrQtrPeriod").Index Then
                        Dim cell As DataGridViewCell = .Rows(e.RowIndex).Cells(e.ColumnIndex)
                        Dim val As Double = clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        cell.Value = val.ToString("N0")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvSetup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellLeave
        ' Reuses the end-edit logic, so formatting is applied even when a cell is left without
        ' being edited.
        dgvSetup_CellEndEdit(sender, e)
    End Sub
#End Region

#Region "  Control Click     "
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xlsx"
            ' FilterIndex is 1-based, so 2 preselects the .xlsx filter. RestoreDirectory puts the
            ' process's current directory back after the dialog closes.
            .FilterIndex = 2
            .RestoreDirectory = True
        End With
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtExportLocation.Text = OpenFileDialog.FileName
        End If
    End Sub
#End Region

#Region "   Validation   "
#End Region

#End Region

#Region "   Toolbar Methods     "
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub clearForm()
        ' Resets progress to zero, then shows the stored default directory for this form in the
        ' export location box.
        ProgressBar.Value = 0
        lblPercentage.Text = "0%"
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtExportLocation.Text = sConsoleDefaultDir 'Show the default directory
    End Sub

    ''' <summary>
    ''' Entity changes only clear error marks; unlike period or template pack changes, they do not
    ''' rebuild the grid.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRptGrpEntity1.TextChanged, cboRptGrpEntity2.TextChanged
        objErrorProvider.Clear()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim processBar As Thread = Nothing
            ' The thread starts before validation, so it runs for the whole validate-and-update
            ' step. Because it is a background thread, it does not keep the process alive on exit.
            processBar = New Thread(AddressOf BackgroundProcessBar)
            processBar.Priority = ThreadPriority.Highest

            processBar.IsBackground = True
            processBar.Start()

            ' If validation fails, nothing is updated, no message is shown from here, and the
            ' progress display is left unchanged.
            If pclsTrxDataExtractExportConsol.gf_Validate(objErrorProvider, cboFromPeriod, cboRptGrpEntity1, cboRptGrpEntity2, _
                                cboTemplatePack, txtExportLocation, dgvSetup) = True Then
                If pclsTrxDataExtractExportConsol.gf_UpdateExcelWs(cboRptGrpEntity1, cboRptGrpEntity2, cboTemplatePack, cboFromPeriod, _
                                                                    txtExportLocation, chkIgnoreValidate, dgvSetup, _
                                                                    objErrorProvider, ProgressBar, lblPercentage, Me.Name) = True Then

                    ' The success notice goes through the shared error handler with an Information
                    ' icon.
                    gclsError.gf_ErrorHandler("Excel Worksheet data updated successfully", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

                    ProgressBar.Value = 0
                    lblPercentage.Text = "0%"
                Else
                    ProgressBar.Value = 0
                    lblPercentage.Text = "0%"
                End If
            End If
            Me.Cursor = Cursors.Default

            ' Lets pending UI messages be processed before the loading circle is switched off.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            ' On failure the cursor and progress are reset, the loading circle stopped and the
            ' error reported.
            Me.Cursor = Cursors.Default
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            'Response to the error
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Only the export location is validated. The file's folder, not the file itself, is stored as
    ''' the default for this form and assembly, and the dialog's initial directory is updated at
    ''' once. For example, C:\Reports\Out.xlsx stores C:\Reports, so the next Browse opens there.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim FL As FileInfo
        If pclsTrxDataExtractExportConsol.gf_Validate(objErrorProvider, txtExportLocation) = True Then

            FL = New FileInfo(txtExportLocation.Text)
            'Set the FL directory As default directory
            clsData.gf_SetDefaultDir(FL.DirectoryName, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = FL.DirectoryName
            OpenFileDialog.InitialDirectory = sConsoleDefaultDir
        End If
    End Sub
End Class
