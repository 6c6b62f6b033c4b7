' Lets the user import or export linkage data for a chosen XBRL set, using Excel files in import
' mode and a folder in export mode. The load handler prepares the set lookup, selects import mode
' and closes the form if the user group may not view it. The radio handler sets blnImport and
' resets the location fields, and Browse then picks either a folder or an Excel file to match.
' Process disables the form and validates security and inputs through pclsAutomationXBRLCat. It
' then starts BackgroundProcessBar on a separate thread and lets pclsAutomationXBRLOCI import or
' export, and its Finally block always re-enables the form.
Imports FMergeBusiness

Public Class Trx_Automation_XBRLOCI
    ''' <summary>
    ''' pclsAutomationXBRLOCI performs the import and export, while pclsAutomationXBRLCat below
    ''' fills the set lookup and runs both validations.
    ''' </summary>
    Dim pclsAutomationXBRLOCI As New clsAutomationXBRLOCI
    Dim pclsAutomationXBRLCat As New clsAutomationXBRLCat
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' True in import mode and False in export mode; only the radio handler sets it, and Process
    ''' passes it to gf_Validate.
    ''' </summary>
    Dim blnImport As Boolean
    ''' <summary>
    ''' Reused on each export Browse click.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    Dim mblnDirty = clsData.Modified.No
#Region "Base Control Routine"
    Private Sub Trx_Automation_XBRLOCI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsAutomationXBRLCat.gf_IntializeForm(cboXBRLSet)
        ' If this changes the check state it raises the shared radio handler, which sets blnImport
        ' and the import labels and clears txtDefaultLoc, marking the form dirty.
        rbtnImport.Checked = True
        ' Reset after initialisation so that changes made by the radio handler above do not count
        ' as user edits.
        mblnDirty = clsData.Modified.No
        ' The permission check runs after the form is set up, and a failure closes it at once.
        If clsData.gf_ValidateAllowViewForm("ImpExpXBRLTool", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled for the whole run; every exit path goes through Finally, which
        ' enables it again.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            With pclsAutomationXBRLCat
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(objError, cboXBRLSet, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) = True Then
                        ' The thread is created only after both checks pass, and IsBackground
                        ' keeps it from holding the process open.
                        Dim ttmessage As New Threading.Thread(AddressOf BackgroundProcessBar)
                        ttmessage.Priority = Threading.ThreadPriority.Highest
                        ttmessage.IsBackground = True
                        ttmessage.Start()
                        If blnImport = True Then
                            ' ProgressBar is passed in so the import can advance it; it is reset
                            ' to 0 whether the import succeeds or fails.
                            If pclsAutomationXBRLOCI.gf_ImportXBRLLinkageOCI(txtDefaultLoc, cboXBRLSet, objError, ProgressBar, chkAllowReimport, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else '----- Export
                            ' If the folder does not exist, the export is skipped and this handler
                            ' shows no message.
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                                If pclsAutomationXBRLOCI.gf_ExportTemplate(txtDefaultLoc, cboXBRLSet, txtFileName, chkDefaultName, Me.Name) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If
                        End If
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Activate()
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' When an abort has been requested on this thread, ResetAbort cancels it so the
            ' handler can still restore the form.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        ' Hides the key and row number columns in the lookup grid, leaving only the labelled code
        ' and description.
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With
    End Sub
#End Region
#Region "Control"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked Then
            ' The > "" test rejects an empty path, and "\Export" is appended, so choosing C:\Out
            ' gives C:\Out\Export.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else
            With OpenFileDialog
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                ' Index 1 selects the .xls filter first, matching DefaultExt.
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
    ''' <summary>
    ''' Handles both radio buttons, so fields are cleared whichever one changes. Export then checks
    ''' chkDefaultName, which through its own handler disables and empties txtFileName.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False
        If rbtnExport.Checked Then
            pnlCheckBox.Visible = False
            blnImport = False
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = Application.StartupPath & "\Export"
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            pnlCheckBox.Visible = True
            blnImport = True
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If
    End Sub
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With a default name, any typed file name is discarded and the box is locked.
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = System.Drawing.Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = System.Drawing.Color.White
        End If
        mblnDirty = clsData.Modified.Yes
    End Sub
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' ASCII codes for " : ? | \ / > . ' < *, which are blocked so they cannot be typed
            ' into the file name.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 _
            Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
