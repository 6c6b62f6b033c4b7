' Runs a Windows form that either imports a chosen Excel file for a period or exports a template
' to a folder, optionally filled from a source period. The form passes its controls to one shared
' clsImpExpAdvInterCoTELNODOR instance, which fills the period lookups, validates the input and
' does the import or export. The radio buttons set blnImport, the location label and which browse
' dialog opens. Processing starts only after the security check and validation both pass.
Imports FMergeBusiness

Public Class Trx_ImpExp_AdvInterCo_TELNODOR
    ''' <summary>
    ''' Shared business object; loading, validation, import and export all go through it.
    ''' </summary>
    Private pclsImpExpAdvInterCoTELNODOR As New clsImpExpAdvInterCoTELNODOR
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set only by the radio button handler; it is passed to gf_Validate and picks the import or
    ''' export branch.
    ''' </summary>
    Private blnImport As Boolean
    Private form As FolderBrowserDialog = New FolderBrowserDialog
    Private bIsFromLoad As Boolean = True
    Private mblnDirty As Object = FMergeBusiness.clsData.Modified.Default
    Private Sub Trx_ImpExp_AdvInterCo_TELNODOR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If initialization fails, loading stops before import mode is set and before the
        ' permission check runs.
        If pclsImpExpAdvInterCoTELNODOR.gf_IntializeForm(cboPeriod, lblPeriod, lblFromPeriod, cboFromPeriod) = False Then
            Exit Sub
        End If

        ' Checking the import button raises the radio handler, which sets up the controls for
        ' import mode.
        rbtnImport.Checked = True
        mblnDirty = clsData.Modified.Default
        bIsFromLoad = False

        ' The view permission is checked after setup, and the form closes if the user's group
        ' lacks it.
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", FMergeBusiness.clsData.UserGroupId) Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboPeriod)
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboFromPeriod)
    End Sub
    ''' <summary>
    ''' Shared by both period lookups to hide their code columns and give readable captions once the
    ''' lookup grid is bound.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        Dim dgv As DataGridView = cboPeriodLookUp.frmLookUpDGV.dgvLookUp
        ' ReturnValue names the column the lookup returns, and that tells which of three grid
        ' layouts is bound; any other value leaves the grid as it is.
        Select Case cboPeriodLookUp.ReturnValue
            Case "FiscalYear"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Year_Code").Visible = False
                dgv.Columns("FiscalYear").HeaderText = "Financial Year"
                dgv.Columns("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgv.Columns("Fin_Period_Code").Visible = False
                dgv.Columns("RowNo").Visible = False
                dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgv.Columns("FiscalPeriod").Width = 105
        End Select
        dgv = Nothing
    End Sub
#Region "Toolbar Button Proceed1"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        ' The form stays disabled for the whole run so it cannot be clicked again; Finally enables
        ' it again on every path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        Try
            If pclsImpExpAdvInterCoTELNODOR.gf_ValidateBatchProcessUserSecurities Then
                If pclsImpExpAdvInterCoTELNODOR.gf_Validate(objError, txtDefaultLoc, blnImport, chkDefaultName, txtFileName, cboPeriod, chkWithRecord, cboFromPeriod) Then

                    ' Marked as a background thread so it cannot keep the process alive; the
                    ' import or export below still runs on the UI thread.
                    Dim t As System.Threading.Thread = Nothing
                    t = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                    t.Priority = System.Threading.ThreadPriority.Highest
                    t.IsBackground = True
                    t.Start()

                    If blnImport Then
                        If pclsImpExpAdvInterCoTELNODOR.gf_ImportAdvInterCoTELNODOR(txtDefaultLoc, objError, ProgressBar, cboPeriod, Me.Name, False) Then
                            gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            ProgressBar.Value = 0
                        Else
                            ProgressBar.Value = 0
                        End If
                    Else
                        ' If the export folder does not exist, nothing is exported and this method
                        ' shows no message.
                        If FMergeBusiness.clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                            If chkWithRecord.Checked = True Then
                                ' When exporting with records, the source period lookup resolves
                                ' its ID before gf_ExportTemplate reads it.
                                cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                            End If
                            If pclsImpExpAdvInterCoTELNODOR.gf_ExportTemplate(txtDefaultLoc, txtFileName, chkDefaultName, Me.Name, chkWithRecord, cboFromPeriod, False) Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        End If
                    End If
                    ' Stops the splash loading circle on success; the Catch does the same but
                    ' checks SplashFrom for Nothing first.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End If

            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If a thread abort is pending, ResetAbort cancels it so the handler can finish
            ' restoring the form.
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
            ' The cursor and the enabled state are always restored here, even after the error path
            ' has already done part of it.
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
#End Region
    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked Then
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                ' The export always goes into an "Export" subfolder of the chosen folder.
                txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else
            With OpenFileDialog
                ' The import dialog opens in the application's Export folder, and FilterIndex 1
                ' lists .xls files first.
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
    Private Sub txtDefaultLoc_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub
    ''' <summary>
    ''' Handles both radio buttons, so switching modes runs it twice, once for each button; the last
    ''' run reads the checked button and decides the final state. Every run clears the location and
    ''' file name first.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False
        If rbtnExport.Checked Then
            pnlCheckBox.Visible = False
            blnImport = False
            ' Checking this box raises chkDefaultName_CheckedChanged, which disables and empties
            ' the file name box; the location defaults to the Export folder under the startup
            ' path.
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
    Private Sub chkDefaultName_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' When the default name is used, any typed name is cleared so it is never passed on.
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = System.Drawing.Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = System.Drawing.Color.White
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub
    Private Sub txtFileName_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Discards typed characters by ASCII code: 34 ", 58 :, 63 ?, 124 |, 92 \, 47 /, 62 >,
            ' 46 ., 39 ', 60 < and 42 *. Other keys, including Backspace (8), pass through.
            If Asc(e.KeyChar) = 34 Or _
               Asc(e.KeyChar) = 58 Or _
               Asc(e.KeyChar) = 63 Or _
               Asc(e.KeyChar) = 124 Or _
               Asc(e.KeyChar) = 92 Or _
               Asc(e.KeyChar) = 47 Or _
               Asc(e.KeyChar) = 62 Or _
               Asc(e.KeyChar) = 46 Or _
               Asc(e.KeyChar) = 39 Or _
               Asc(e.KeyChar) = 60 Or _
               Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
