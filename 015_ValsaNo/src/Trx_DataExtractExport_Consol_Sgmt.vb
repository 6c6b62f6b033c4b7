' A Windows Forms screen that gathers a period, two reporting-group entities, a template pack, a
' setup grid and an Excel file path, then hands them to pclsTrxDataExtractExportConsol to validate
' and update worksheet data. Load sets up the lookups through that helper, loads the saved default
' directory and previous settings, then closes the form if the user group may not view it or an
' opening year exists. Changing the period or template pack rebuilds the setup grid, and text
' changes clear validation marks. Process starts BackgroundProcessBar on its own thread while
' validation and the update run on the UI thread. Closing saves settings when the checkbox is
' ticked.
Imports FMergeBusiness
Imports System.IO

Public Class Trx_DataExtractExport_Consol_Sgmt

    ''' <summary>
    ''' Helper that owns the initialization, grid setup, validation and export logic; the handlers
    ''' below pass controls to it instead of reading them here.
    ''' </summary>
    Private pclsTrxDataExtractExportConsol As New clsTrxDataExtractExportConsol
    Private pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' One shared ErrorProvider: validation marks controls through it, and each period, pack or
    ''' entity text change clears all of its marks.
    ''' </summary>
    Dim objErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Default directory for the browse dialog and export path, filled by clearForm at load and
    ''' replaced by btnSetDefaultDir_Click.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Assembly name used with the form name when the default directory is saved and loaded.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

#Region "form close up"
    Private Sub Trx_DataExtractExport_Consol_Sgmt_FormClosed(ByVal sender As Object, _
                                                             ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs after the form has closed and leaves the setup grid with at least one row.
        pf_DGVDetailAddRow()
    End Sub

    ''' <summary>
    ''' Adds a single empty row only when the grid has none; any exception is swallowed so the close
    ''' path cannot fail here.
    ''' </summary>
    Private Sub pf_DGVDetailAddRow()
        Try
            If dgvSetup.Rows.Count = 0 Then dgvSetup.Rows.Add()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Trx_DataExtractExport_Consol_Sgmt_FormClosing(ByVal sender As Object, _
                                                            ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'save the settings 
            If chkSaveUponClosing.Checked Then
                ' Stages the entity lookups, template pack and export path under this form's name,
                ' and gf_SaveDataSet then persists them, so the two calls must run in this order.
                clsRptFormSetting.gs_Save_Trx_DataExtractExport_Consol_Sgmt( _
                Me.Name, cboRptGrpEntity1, cboRptGrpEntity2, cboTemplatePack, _
                txtExportLocation)
                clsRptFormSetting.gf_SaveDataSet()
            End If
            '[End- Save form setting]

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Trx_DataExtractExport_Consol_Sgmt_Load(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowView As Boolean
        ' The form's controls and the code "15000" are passed as they stand; the lookups and grid
        ' must be set up before settings are restored onto them.
        pclsTrxDataExtractExportConsol.gf_IntializeForm(cboFromPeriod, cboRptGrpEntity1, _
                                                               cboRptGrpEntity2, cboTemplatePack, _
                                                               lblFromPeriod, dgvSetup, "15000")

        'Added by select statement for entity code [Start]
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        'Added by select statement for entity code [End]

        clearForm()
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after clearForm, so any value it restores replaces the default path that clearForm
        ' wrote.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ' The permission check comes after initialization; on denial the form closes and Return
        ' skips the opening-year check.
        blnAllowView = clsData.gf_ValidateAllowViewForm("DataExtractExpTrans", CStr(clsData.UserGroupId), False)
        If Not (blnAllowView) Then
            Me.Close()
            Return
        End If

        Call validateOpeningYear()
    End Sub

    ''' <summary>
    ''' Closes the form when gf_checkOpeningYear reports an opening year, after the user
    ''' acknowledges the message; errors are swallowed and the form stays open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Dim blnHasOpeningYear As Boolean

        Try
            blnHasOpeningYear = False
            Dim strErrMsg As String = ""
            Dim rst As DialogResult
            blnHasOpeningYear = pclsCommonUseCode.gf_checkOpeningYear

            If blnHasOpeningYear = True Then
                strErrMsg = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                rst = MessageBox.Show(strErrMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If rst = DialogResult.OK Then
                    ' Guarantees a grid row before closing, as FormClosed also does.
                    pf_DGVDetailAddRow()
                    Me.Close()
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Set default value"

    Private Sub cboParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRptGrpEntity2.DataCompleteBinding, cboRptGrpEntity1.DataCompleteBinding
        ' Both entity lookups share this handler; the sender is cast to the lookup control so its
        ' own grid has the main code and type columns hidden.
        Dim cboSender As DrateTix.FMerge_LookUpDGV = sender
        Dim dgvsender As DataGridView = cboSender.dgvLookUp
        With dgvsender
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Etype").Visible = False
        End With
        dgvsender = Nothing
    End Sub

    Private Sub cboFromPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        objErrorProvider.Clear()
        ' Rebuilds the setup grid from the current template pack and period; the template pack
        ' handler makes the same call, so editing either one reinitializes the grid.
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgvsender As DataGridView = cboFromPeriod.frmLookUpDGV.dgvLookUp
        With dgvsender
            ' ReturnValue picks the layout: "Year" hides both code columns and relabels
            ' FiscalYear, "Quarter" hides the period code and relabels Fin_Quater_Code, and any
            ' other value gets the period layout.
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
        dgvsender = Nothing
    End Sub

    Private Sub cboTemplatePack_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplatePack.DataCompleteBinding
        Dim dgvsender As DataGridView = cboTemplatePack.frmLookUpDGV.dgvLookUp
        With dgvsender
            .Columns("Fin_DataExtractExport_TemptPack_Code").Visible = False
        End With
        dgvsender = Nothing
    End Sub

    Private Sub cboTemplatePack_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTemplatePack.TextChanged
        objErrorProvider.Clear()
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub

    Private Sub dgvSetup_CellBeginEdit(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSetup.CellBeginEdit
        Try

            ' Editing is allowed only when a cell is selected, and the helper then prepares the
            ' lookup for the edited column and row; otherwise the edit is cancelled.
            If dgvSetup.SelectedCells.Count > 0 Then
                pclsTrxDataExtractExportConsol.gf_DatagridLookupColumn(dgvSetup, e.ColumnIndex, e.RowIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            ' An error is shown to the user but does not cancel the edit.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvSetup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellEndEdit
        With dgvSetup
            If .SelectedCells.Count > 0 Then
                ' Clears the error text of the first selected cell, which is assumed to be the
                ' cell just edited.
                .SelectedCells(0).ErrorText = ""

                If e.RowIndex > -1 Then
                    ' Only NumberOfYrQtrPeriod is reformatted, and the header row index -1 is
                    ' skipped.
                    If e.ColumnIndex = .Columns("NumberOfYrQtrPeriod").Index Then
                        Dim dblValue As Double
                        With .Rows(e.RowIndex).Cells(e.ColumnIndex)
                            ' The cell value is read as a number and written back with "N0", which
                            ' rounds to whole numbers with group separators; for example 1234.6
                            ' becomes "1,235" under a culture that uses commas.
                            dblValue = clsExtended.IsDBNumberNull(.Value)
                            .Value = dblValue.ToString("N0")
                        End With
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvSetup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellLeave
        ' Leaving a cell runs the same formatting, so a value is normalized even when no edit was
        ' committed.
        dgvSetup_CellEndEdit(sender, e)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xlsx"
            ' FilterIndex is 1-based, so 2 selects the .xlsx filter by default.
            .FilterIndex = 2
            ' Restores the process's current directory after the dialog closes, so browsing does
            ' not change relative paths.
            .RestoreDirectory = True
        End With

        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The path is taken only when the dialog returns OK; cancelling keeps the previous
            ' value.
            txtExportLocation.Text = OpenFileDialog.FileName
        End If
    End Sub


    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub clearForm()
        ProgressBar.Value = 0
        lblPercentage.Text = "0%"
        'load the local saving file as datatable if have settings
        Call clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName) 'add by select statement
        txtExportLocation.Text = sConsoleDefaultDir
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRptGrpEntity2.TextChanged, _
                                                                                             cboRptGrpEntity1.TextChanged
        objErrorProvider.Clear()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim blnsuccess As Boolean
        Dim Thread As System.Threading.Thread

        Try
            Cursor = Cursors.WaitCursor

            Thread = Nothing
            ' The progress thread starts before validation, so it is already running even when
            ' validation fails; IsBackground keeps it from holding the process open.
            Thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Thread.Priority = Threading.ThreadPriority.Highest
            Thread.IsBackground = True
            Thread.Start()

            With pclsTrxDataExtractExportConsol
                ' If any input fails validation, nothing is exported and only the cursor and
                ' splash circle are reset below.
                If .gf_Validate(objErrorProvider, _
                                    cboFromPeriod, _
                                    cboRptGrpEntity1, _
                                    cboRptGrpEntity2, _
                                    cboTemplatePack, _
                                    txtExportLocation, _
                                    dgvSetup) Then

                    ' The progress bar and percentage label are passed so the helper can update
                    ' them during the update, and chkIgnoreValidate is passed for the helper to
                    ' read.
                    blnsuccess = .gf_UpdateExcelWsSgmt( _
                    cboRptGrpEntity1, _
                    cboRptGrpEntity2, _
                    cboTemplatePack, _
                    cboFromPeriod, _
                    txtExportLocation, _
                    chkIgnoreValidate, _
                    dgvSetup, _
                    objErrorProvider, _
                    ProgressBar, _
                    lblPercentage, _
                        Me.Name)

                    ' Both outcomes reset the progress display to zero, but only success shows a
                    ' message.
                    If blnsuccess = True Then
                        gclsError.gf_ErrorHandler("Excel Worksheet data updated successfully", MessageBoxButtons.OK, _
                                                  MessageBoxIcon.Information, True)
                        ProgressBar.Value = 0
                        lblPercentage.Text = "0%"
                    Else
                        ProgressBar.Value = 0
                        lblPercentage.Text = "0%"
                    End If
                End If
            End With
            Cursor = Cursors.Default
            ' Processes pending UI messages before the splash form's loading circle is switched
            ' off.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            ' Any failure resets the cursor and progress display, stops the circle when SplashFrom
            ' exists, and reports the exception through gclsError.
            Cursor = Cursors.Default
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim blnsuccess As Boolean
        Dim rstFileInfo As FileInfo
        With pclsTrxDataExtractExportConsol
            ' This overload checks only the export path, so a default directory can be set without
            ' filling the other fields.
            blnsuccess = .gf_Validate(objErrorProvider, txtExportLocation)
            If blnsuccess = True Then
                ' DirectoryName is the parent folder of the path, e.g. C:\Exports\Book1.xlsx gives
                ' C:\Exports.
                rstFileInfo = New FileInfo(txtExportLocation.Text)

                ' Saved under this form name and assembly name, the same key that clearForm loads
                ' at startup.
                clsData.gf_SetDefaultDir(rstFileInfo.DirectoryName, Me.Name, currentAssemblyFullName)

                sConsoleDefaultDir = rstFileInfo.DirectoryName
                ' The next browse opens in the new directory without reloading the form.
                OpenFileDialog.InitialDirectory = sConsoleDefaultDir

            End If

        End With
    End Sub

#End Region

End Class
