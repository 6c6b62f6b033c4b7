' Windows Forms screen that imports or exports XBRL linkage data for an XBRL set picked from a
' lookup combo, with a radio pair choosing the direction. The Process button checks batch security
' and the inputs through pclsAutomationXBRLCat, starts BackgroundProcessBar on a second thread,
' then runs the import or export in pclsAutomationXBRLSOCIE on the UI thread. blnImport, set by
' the radio handler, picks the branch. txtDefaultLoc holds an Excel file path for import and a
' folder for export. Edits to the location or the name option set mblnDirty to Change.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.Threading

Public Class Trx_Automation_XBRLSOCIE
    Private pclsAutomationXBRLSOCIE As New clsAutomationXBRLSOCIE
    Private pclsAutomationXBRLCat As New clsAutomationXBRLCat
    Dim objError As New ErrorProvider()
    Private blnImport As Boolean

    Private form As New FolderBrowserDialog
    ''' <summary>
    ''' Set back to Unchange at the end of Load, so changes made while the form sets itself up are
    ''' not counted as edits.
    ''' </summary>
    Dim mblnDirty = Modified.Unchange
    Private Sub Trx_Automation_XBRLSOCIE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab is taken off at load, so only the remaining tabs show.
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsAutomationXBRLCat.gf_IntializeForm(cboXBRLSet)
        ' If this changes the check state, the shared radio handler runs and applies the import
        ' layout with blnImport set to True.
        rbtnImport.Checked = True

        mblnDirty = Modified.Unchange
        ' A user group without view rights for this tool has the form closed while it is still
        ' loading.
        If gf_ValidateAllowViewForm("ImpExpXBRLTool", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

#Region " TOOLBAR BUTTON EVENT"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Disabling the form stops a second run from starting while one is in progress. The
        ' Finally block enables it again on every path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            With pclsAutomationXBRLCat
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(objError, cboXBRLSet, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) = True Then
                        Dim thrProcess As Thread = Nothing
                        ' The progress splash runs on its own background thread, so it does not
                        ' keep the process alive. It is stopped by turning off
                        ' SplashFrom.LoadingCircle1 after the work finishes.
                        thrProcess = New Thread(AddressOf BackgroundProcessBar)
                        thrProcess.Priority = ThreadPriority.Highest
                        thrProcess.IsBackground = True
                        thrProcess.Start()
                        If blnImport = True Then
                            ' The progress bar goes back to 0 whether the import succeeds or
                            ' fails. Only success shows a message.
                            If pclsAutomationXBRLSOCIE.gf_ImportXBRLLinkageSOCIE(txtDefaultLoc, cboXBRLSet, objError, ProgressBar, chkAllowReimport, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            ' Export runs only when the target folder exists according to
                            ' CheckFolderExists. Otherwise nothing happens and no message is
                            ' shown.
                            If CheckFolderExists(txtDefaultLoc.Text) Then
                                If pclsAutomationXBRLSOCIE.gf_ExportTemplate(txtDefaultLoc, cboXBRLSet, txtFileName, chkDefaultName, Me.Name) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If

                        End If

                        SplashFrom.LoadingCircle1.Active = False
                    End If

                End If
            End With
            Application.DoEvents()
            BringToFront()
            Me.Activate()
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' An abort request on this thread is cleared, so the thread does not abort again after
            ' the error is reported.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
#End Region

#Region " XBRL Set event "
    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        ' The key and row-number columns are hidden, so the lookup grid shows only the code and
        ' description.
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

#Region " Button Control Box Event "
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then
            ' True for a confirmed, non-empty path. The export location is always the Export
            ' subfolder of the chosen folder.
            If Me.form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath + "\Export"
            End If
        Else
            With OpenFileDialog
                ' For import the file dialog starts in the Export folder under the application
                ' start-up path. FilterIndex 1 selects the .xls filter.
                .InitialDirectory = Application.StartupPath() + "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = Modified.Change
    End Sub

    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        ' Switching direction raises CheckedChanged on both radios, so this handler runs twice.
        ' Each run rebuilds the state from rbtnExport.Checked, so the second run leaves it
        ' consistent.
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False

        If rbtnExport.Checked = True Then
            pnlCheckBox.Visible = False

            blnImport = False
            ' Checking the default-name box runs its handler, which clears and locks txtFileName
            ' for export.
            chkDefaultName.Checked = True

            ' The location is filled after the clear above, so export always starts from the
            ' start-up Export folder.
            txtDefaultLoc.Text = Application.StartupPath() + "\Export"
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            pnlCheckBox.Visible = True
            blnImport = True

            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If

    End Sub


    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name in use, any typed file name is cleared so validation and export do
        ' not see a stale value.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = Modified.Change
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Keystrokes for the ASCII characters " : ? | \ / > . ' < * are dropped by setting
            ' Handled. This keeps typed file names free of path separators, extensions and quotes.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 _
                Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
