' A Windows form that gathers a group, a period, a template or template pack, a conversion rule,
' an export folder and a file name, and passes them to one clsTrxNTFSV2SubGroupExport instance,
' which fills the lookups, validates and exports. Load removes the summary tab, fills the lookups,
' restores the saved default folder and closes the form if the user group may not view it. The
' binding-complete handlers hide code columns and set headers to match what the helper loaded. The
' Process button checks security, validation and the folder, starts a background thread and runs
' the export, with the form disabled until the end.
Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsData
Imports DrateTix


Public Class Trx_NTFSV2_SubGroup_Export
#Region " Declaration"
    ''' <summary>
    ''' Shared by every handler; its pgTransactionYearType decides which period columns the period
    ''' lookup shows.
    ''' </summary>
    Private pclsTrxNTFSV2SubGroupExport As New clsTrxNTFSV2SubGroupExport
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Kept at form level so SelectedPath survives between Browse clicks; btnBrowse_Click only
    ''' seeds the path while it is still empty.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Saved default folder for this form, loaded at startup and replaced when Set Default
    ''' succeeds; Browse falls back to it.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    Private currentAssemblyFullName As String = ""
    ''' <summary>
    ''' Set to Modified.Modified by the control change handlers and reset to Modified.Initialize at
    ''' the end of load.
    ''' </summary>
    Dim mblnDirty = Modified.Initialize
#End Region

    Private Sub Trx_NTFSV2_SubGroup_Export_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Format Form
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsTrxNTFSV2SubGroupExport.gf_IntializeForm(cboGroup, cboPeriod, lblPeriod, cboTemplate, chkTemplatePlan)
        pclsTrxNTFSV2SubGroupExport.gf_IntializeConversionRule(cboConversionRule)
        chkDefaultName.Checked = True

        ' The assembly name and the form's Name together key the saved default folder, both when
        ' it is loaded here and when btnSetDefaultDir_Click saves it.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName.Name
        Call gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtDefaultLoc.Text = sConsoleDefaultDir
        lblLocation.Text = "Export location"

        ' Reset after setup because checking chkDefaultName and filling txtDefaultLoc above raise
        ' change handlers that mark the form modified.
        mblnDirty = Modified.Initialize


        ' Runs after the form is fully set up, so a user without view rights sees it close
        ' straight after loading.
        If Not gf_ValidateAllowViewForm("NTFSTrans", UserGroupId, False) Then
            Me.Close()
        End If

    End Sub

#Region "Lookup Function"
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup returns different columns for each year type, so each branch
            ' touches only the columns that type has; "Year" hides both codes, "Quarter" hides the
            ' period code, and anything else is treated as a period list.
            If pclsTrxNTFSV2SubGroupExport.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxNTFSV2SubGroupExport.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        ' The template lookup holds either templates or template packs depending on
        ' chkTemplatePlan, and the two hide different code columns.
        If chkTemplatePlan.Checked = True Then
            Call cboTemplatePlanDataBinding(cboTemplate)
        Else
            Call cboTemplateDataBinding(cboTemplate)
        End If
    End Sub

    Private Sub cboTemplateDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboTemplatePlanDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)

        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_TemplatePlan_Code").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboConversionRule_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboConversionRule.DataCompleteBinding
        With cboConversionRule.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Conversion_Code").Visible = False
        End With
    End Sub
#End Region


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thrProcessBar As System.Threading.Thread
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        Try
            With pclsTrxNTFSV2SubGroupExport
                ' The checks run in order: batch securities, then field validation, then the
                ' folder check; the first to fail skips the export with no further message.
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    If .gf_Validate(objError, cboPeriod, cboGroup, txtDefaultLoc, chkDefaultName, txtFileName, chkAllTemplate, cboTemplate, cboConversionRule) Then
                        If CBool(CheckFolderExists(txtDefaultLoc.Text)) = True Then
                            ' The progress thread is started before the export runs on this
                            ' thread; IsBackground means it cannot keep the process alive after
                            ' the form closes.
                            thrProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                            thrProcessBar.Priority = System.Threading.ThreadPriority.Highest
                            thrProcessBar.IsBackground = True
                            thrProcessBar.Start()
                            If .gf_ExportTemplate(cboPeriod, cboGroup, txtDefaultLoc, txtFileName, _
                                                  chkDefaultName, chkAllTemplate, chkTemplatePlan, cboTemplate, _
                                                  cboConversionRule, Me.Name) = True Then

                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                            End If
                            ' Stops the loading circle whether or not the export reported success.
                            SplashFrom.LoadingCircle1.Active = False
                        End If
                    End If
                End If
            End With


            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()

            ' A one-second pause before the form is enabled again.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' If an abort was requested on this thread, ResetAbort cancels it so the handler can
            ' finish restoring the form.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Runs on every path, so the cursor is restored and the form is enabled even after
            ' validation fails or an error occurs.
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

#Region "Control Event"
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        CheckFolderExists(sConsoleDefaultDir)
        form.RootFolder = Environment.SpecialFolder.Desktop
        ' The first time, the dialog opens at txtDefaultLoc when it names an existing directory,
        ' otherwise at the saved default folder; later opens keep the previous selection.
        If form.SelectedPath = "" Then
            If IsDBStrNull(txtDefaultLoc.Text) <> "" Then
                If System.IO.Directory.Exists(txtDefaultLoc.Text) Then
                    form.SelectedPath = txtDefaultLoc.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If
            Else
                form.SelectedPath = sConsoleDefaultDir
            End If
        Else
            form.SelectedPath = form.SelectedPath
        End If
        If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDefaultLoc.Text = form.SelectedPath
        Else
            ' On cancel txtDefaultLoc is left unchanged.
            Exit Sub
        End If
    End Sub


    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = Modified.Modified
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name chosen, any typed file name is cleared and the box is locked, so
        ' only one naming source reaches the export.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = Modified.Modified
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Setting Handled swallows each listed character code, so those characters never reach
            ' the file name; a pasted value bypasses this check.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkTemplatePlan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTemplatePlan.CheckedChanged
        cboTemplate.Text = ""
        ' Reloads the template lookup from the new checkbox state, so a template chosen from the
        ' other list cannot remain selected.
        pclsTrxNTFSV2SubGroupExport.gf_IntializeForm(cboTemplate, chkTemplatePlan)
        If chkTemplatePlan.Checked = True Then
            lblTemplate.Text = "Template Pack"
            ' "All templates" is hidden for template packs and unchecked in both cases, so a stale
            ' "all" choice never carries over.
            chkAllTemplate.Visible = False
            chkAllTemplate.Checked = False
        Else
            lblTemplate.Text = "Template"
            chkAllTemplate.Visible = True
            chkAllTemplate.Checked = False
        End If
        mblnDirty = Modified.Modified
    End Sub

    ''' <summary>
    ''' Also handles chkTemplatePlan.CheckedChanged, so switching between templates and packs
    ''' re-applies the enabled state of cboTemplate.
    ''' </summary>
    Private Sub chkAllTemplate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllTemplate.CheckedChanged, chkTemplatePlan.CheckedChanged
        If chkAllTemplate.Checked = True Then
            ' When all templates are chosen, the single template is cleared and locked.
            cboTemplate.Text = ""
            cboTemplate.Enabled = False
        Else
            cboTemplate.Enabled = True
        End If
        mblnDirty = Modified.Modified
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        With pclsTrxNTFSV2SubGroupExport
            ' Only the location is validated; on success it is saved under the form and assembly
            ' names and becomes the fallback for Browse.
            If .gf_Validate(objError, txtDefaultLoc) = True Then
                Call gf_SetDefaultDir(txtDefaultLoc.Text, Me.Name, currentAssemblyFullName)
                sConsoleDefaultDir = txtDefaultLoc.Text
            End If
        End With
    End Sub

#End Region


End Class
