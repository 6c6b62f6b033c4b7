' Provides a form for importing XBRL category data from an Excel workbook or exporting it to a
' folder, and hands the actual work to clsAutomationXBRLCat. Load fills the XBRL set lookup,
' selects Import by default and closes the form if the user's group lacks the "ImpExpXBRLTool"
' view permission. The radio buttons set blnImport and the location defaults. The Process button
' then checks the user's batch permission and the input fields, shows a splash on a background
' thread, and runs either the import or the export. mblnDirty records whether any field has been
' edited since load.
Imports Microsoft.Office.Interop
Imports System.Threading
Imports DrateTix
Imports FMergeBusiness

Public Class Trx_Automation_XBRLCat
    Inherits bsForm
    ''' <summary>
    ''' Holds the validation, import and export logic that the handlers below call, passing it this
    ''' form's controls directly.
    ''' </summary>
    Dim pclsAutomationXBRLCat As New clsAutomationXBRLCat
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' True for import and false for export; only rbtnExport_CheckedChanged sets it, and it decides
    ''' which branch Process runs.
    ''' </summary>
    Dim blnImport As Boolean

    Dim form As New FolderBrowserDialog()

    Private mblnDirty As Object = clsData.Modified.UnModified

    Private Sub Trx_Automation_XBRLCat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowViewForm As Boolean
        ' The summary tab page is taken out of the tab control, so the user never sees it on this
        ' form.
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsAutomationXBRLCat.gf_IntializeForm(cboXBRLSet)
        rbtnImport.Checked = True
        chkWithRecord.Checked = True
        ' Checking the radio button and check box above can fire change handlers that mark the
        ' form modified, so the flag is reset after them.
        mblnDirty = clsData.Modified.UnModified
        blnAllowViewForm = clsData.gf_ValidateAllowViewForm("ImpExpXBRLTool", clsData.UserGroupId, False)
        If blnAllowViewForm = False Then
            Me.Close()
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
   

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim pthrdSplash As Thread
        Dim blnAllowUserToProcess As Boolean
        ' The form stays disabled while the job runs; the Finally block turns it back on for every
        ' path, including failed validation.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        Try
            With pclsAutomationXBRLCat
                blnAllowUserToProcess = .gf_ValidateBatchProcessUserSecurities()
                If blnAllowUserToProcess = True Then
                    If .gf_Validate(objError, cboXBRLSet, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) = True Then
                        pthrdSplash = Nothing
                        ' The splash runs on its own background thread, so it does not keep the
                        ' process alive after the form closes.
                        pthrdSplash = New Thread(AddressOf GlobalModule.BackgroundProcessBar)
                        pthrdSplash.Priority = ThreadPriority.Highest
                        pthrdSplash.IsBackground = True
                        pthrdSplash.Start()
                        If blnImport = True Then
                            '''''''''Import
                            If .gf_ImportXBRLCategory(txtDefaultLoc, cboXBRLSet, objError, ProgressBar, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ' The progress bar is reset to zero whether the import succeeds or
                                ' fails.
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            '''''''''Export
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                                If .gf_ExportTemplate(txtDefaultLoc, cboXBRLSet, txtFileName, chkDefaultName, chkWithRecord, Me.Name) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If
                        End If
                        ' Stops the splash animation once the import or export has returned.
                        SplashFrom.LoadingCircle1.Active = False

                    End If
                End If
            End With

            Application.DoEvents()
            Me.BringToFront()
            Activate()
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                ' Without ResetAbort, a ThreadAbortException would be raised again when this Catch
                ' block ends.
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
    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            ' Hides the internal key and row number columns and gives the visible code and
            ' description columns readable headers and widths.
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With
    End Sub
   
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then
            ' A confirmed, non-empty choice gets an Export subfolder appended, so C:\Data becomes
            ' C:\Data\Export.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath + "\Export"
            End If
        Else
            With OpenFileDialog
                ' For import, the dialog opens in the application's Export folder, where an
                ' earlier export writes its files by default.
                .InitialDirectory = Application.StartupPath & "\" & "Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                ' FilterIndex counts from 1, so the .xls filter is selected first.
                .FilterIndex = 1
                .RestoreDirectory = True
            End With
            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' This handler serves both radio buttons, so one switch runs it twice, once for the button
    ''' being cleared and once for the button being set. Each run clears the fields and then
    ''' rebuilds the state from rbtnExport alone.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        Me.txtDefaultLoc.Text = ""
        Me.txtFileName.Text = ""
        Me.chkDefaultName.Checked = False
        If Me.rbtnExport.Checked = True Then
            Me.pnlCheckBox.Visible = False
            blnImport = False
            ' Export starts with the default file name, and the chkDefaultName handler then
            ' disables the file name box.
            chkDefaultName.Checked = True
            Me.txtDefaultLoc.Text = Application.StartupPath & "\" & "Export"
            Me.lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            Me.pnlCheckBox.Visible = True
            blnImport = True
            Me.lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' While the default name is used, the typed name is cleared and the box is locked, so a
        ' stale name cannot reach validation.
        If chkDefaultName.Checked = True Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.BackColor = Color.WhiteSmoke
            Me.txtFileName.Text = ""


        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.BackColor = Color.White

        End If
        mblnDirty = clsData.Modified.Modified

    End Sub

    ''' <summary>
    ''' Drops eleven characters as they are typed: characters Windows does not allow in file names,
    ''' plus the period and the apostrophe, so no extension can be typed. Setting e.Handled discards
    ''' the key.
    ''' </summary>
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            If Asc(e.KeyChar) = Asc("""") _
            Or Asc(e.KeyChar) = Asc(":") _
            Or Asc(e.KeyChar) = Asc("?") _
            Or Asc(e.KeyChar) = Asc("|") _
            Or Asc(e.KeyChar) = Asc("\") _
            Or Asc(e.KeyChar) = Asc("/") _
            Or Asc(e.KeyChar) = Asc(">") _
            Or Asc(e.KeyChar) = Asc(".") _
            Or Asc(e.KeyChar) = Asc("'") _
            Or Asc(e.KeyChar) = Asc("<") _
            Or Asc(e.KeyChar) = Asc("*") Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
