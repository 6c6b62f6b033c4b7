' Imports or exports NTFS template setup data, with the user first choosing a direction through
' two radio buttons. That choice sets blnImport, resets the location and file-name fields, and
' decides what Browse offers: a folder for export or an Excel file for import. Process checks
' batch-process security, then validation, then calls import or export on the shared
' pclsMAutomationNTFSTemplateSetup object. A background thread shows a progress indicator while
' the form stays disabled. mblnDirty is set to Yes whenever the location or default-name choice
' changes.
Imports System.Threading
Imports DralaNorBusiness

Public Class M_Automation_NTFSTemplateSetup

    Private pclsMAutomationNTFSTemplateSetup As New clsMAutomationNTFSTemplateSetup
    Private objError As New ErrorProvider
    Private blnImport As Boolean
    Dim form As New FolderBrowserDialog   'Choose directory for Export
    Dim mblnDirty As Object = clsData.Modified.No

    Private Sub M_Automation_NTFSTemplateSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is taken out at load, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)

        ' Checking the import button can raise its CheckedChanged handler, which clears the
        ' location text and so sets mblnDirty through TextChanged. The flag is therefore reset
        ' only after this line.
        rbtnImport.Checked = True
        mblnDirty = clsData.Modified.No

        'Adding Lookup DBvalue
        pclsMAutomationNTFSTemplateSetup.gf_IntializeForm(cboTemplate)
        'Validate User Access Security
        If Not clsData.gf_ValidateAllowViewForm("ImpExpNTFSSetupTool", clsData.UserGroupId, False) Then
            ' If view access for the form is denied, the form closes before the user can act.
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    'Run
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole run and re-enabled on every path, in both the catch
        ' and the finally block.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        'Start the status bar
        Dim Starter As System.Threading.Thread = Nothing
        ' GlobalModule.BackgroundProcessBar runs on its own thread. IsBackground lets the process
        ' exit even if that thread is still running.
        Starter = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        Starter.Priority = ThreadPriority.Highest
        Starter.IsBackground = True
        Starter.Start()

        Try
            With pclsMAutomationNTFSTemplateSetup
                'User Security
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    'Validation 
                    If .gf_Validate(objError, txtDefaultLoc, blnImport, chkDefaultName, txtFileName, cboTemplate) = True Then 
                        ' blnImport comes from the radio-button handler, so it matches whichever
                        ' option was last selected.
                        If blnImport = True Then 'Import
                            ' The progress bar is returned to zero whether the import succeeds or
                            ' fails; only success shows a message.
                            If (.gf_ImportNTFSTemplateSetup(txtDefaultLoc, chkAllowReimport, objError, ProgressBar, Me.Name)) = True Then
                                GlobalModule.gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            ' Export runs only when the folder in txtDefaultLoc already exists.
                            ' Otherwise nothing is exported and this code shows no message.
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) = True Then 'Export
                                If .gf_ExportTemplate(txtDefaultLoc, txtFileName, chkDefaultName, cboTemplate, Me.Name) = True Then GlobalModule.gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)  'Export Template File
                            End If
                        End If
                    End If
                End If
            End With

            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            ' A one-second pause comes before the form is re-enabled.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' ResetAbort stops a ThreadAbortException from being raised again when the catch block
            ' ends, so the cleanup below can finish.
            If TypeOf ex Is System.Threading.ThreadAbortException Then System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            ' Stops the loading circle shown on the splash form, so it does not keep spinning
            ' after an error.
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on every path, including after a reported exception, so the loading circle
            ' always stops.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub cboTemplate_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplate.DataCompleteBinding
        ' Runs after the lookup grid binds: it hides Fin_Notes_Code and gives the main code and
        ' description columns short headers and a width.
        With cboTemplate.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Notes_Code").Visible = False
            .Columns("Notes_Main_Code").HeaderText = "Code"
            .Columns("Notes_Main_Description").HeaderText = "Description"
            .Columns("Notes_Main_Description").Width = 150
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then
            ' Only a confirmed choice is applied, e.g. "C:\Reports" gives "C:\Reports\Export".
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then txtDefaultLoc.Text = form.SelectedPath & "\Export"
        Else
            With OpenFileDialog
                ' The import dialog opens in the application's Export folder, with the .xls filter
                ' selected first. RestoreDirectory puts the current directory back after the
                ' dialog closes.
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With
            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        ' Both radio buttons share this handler, so every switch clears the location, the file
        ' name and the default-name check before the new mode is set up.
        txtDefaultLoc.Text = "" : txtFileName.Text = "" : chkDefaultName.Checked = False
        If rbtnExport.Checked = True Then
            pnlCheckBox.Visible = False
            blnImport = False
            ' Checking the box here runs chkDefaultName_CheckedChanged, which disables and clears
            ' txtFileName, so an export starts with the default name.
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = Application.StartupPath & "\Export"
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            ' Import shows the check-box panel and leaves the location empty until a file is
            ' chosen with Browse.
            pnlCheckBox.Visible = True
            blnImport = True
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' Turning on the default name also clears any typed name, so the custom name is only kept
        ' while the box is unchecked.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke 'Disabled backcolor
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White 'Enabled backcolor
        End If
        mblnDirty = clsData.Modified.Yes
    End Sub

    'File name cannot contain " : ? | \ / > . ' < *
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' A matching keystroke is dropped by marking the event handled, so it never reaches
            ' the text box.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 _
            Or Asc(e.KeyChar) = 42 Then e.Handled = True
        Catch ex As Exception
        End Try
    End Sub
End Class
