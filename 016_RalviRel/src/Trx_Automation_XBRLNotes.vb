' A form that, for a chosen XBRL set, either imports a linkage spreadsheet or exports a template
' to a folder. Load prepares the set lookup, selects import mode and closes the form if the user's
' group may not view it. The radio buttons set blnImport and reset the location and file-name
' fields. Browse offers a folder picker for export and an Excel file picker for import. Process
' validates the inputs, starts a background progress thread, then runs the import or export on
' clsAutomationXBRLNotes and re-enables the form.
Imports DrateTix
Imports FMergeBusiness
Imports System.Threading

Public Class Trx_Automation_XBRLNotes
    '--------------------------------------------------
    'Desc   : xml tag & url to notes linkage
    '--------------------------------------------------
#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region "Declaration"
    ''' <summary>
    ''' pclsAutomationXBRLCat handles form setup and validation; pclsAutomationXBRLNotes performs
    ''' the import and export.
    ''' </summary>
    Private pclsAutomationXBRLNotes As New clsAutomationXBRLNotes
    Private pclsAutomationXBRLCat As New clsAutomationXBRLCat

    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Only the radio-button handler sets this. Process reads it to choose the import or export
    ''' path and also passes it to gf_Validate.
    ''' </summary>
    Dim blnImport As Boolean

    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Holds clsData.Modified values. Edits to the location text or the default-name box mark it
    ''' Modified.
    ''' </summary>
    Private mblnDirty As Object = clsData.Modified.NotModified

#End Region

#Region "Form Function"
    Private Sub Trx_Automation_XBRLNotes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        '
        Call pclsAutomationXBRLCat.gf_IntializeForm(cboXBRLSet)

        rbtnImport.Checked = True
        ' Checking rbtnImport runs the radio handler, which clears txtDefaultLoc and so fires
        ' TextChanged. This reset therefore has to come after that line.
        mblnDirty = clsData.Modified.NotModified
        If clsData.gf_ValidateAllowViewForm("ImpExpXBRLTool", clsData.UserGroupId, False) = False Then Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole run so Process cannot be clicked again. The Finally
        ' block always re-enables it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor

        Try
            With pclsAutomationXBRLCat
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_Validate(objError, cboXBRLSet, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) Then

                        Dim thread As System.Threading.Thread = Nothing
                        ' BackgroundProcessBar runs beside the import or export, which stays on
                        ' the UI thread. The thread is never joined; the splash loading circle is
                        ' switched off once the work returns.
                        thread = New Thread(New ThreadStart(AddressOf BackgroundProcessBar))
                        thread.Priority = ThreadPriority.Highest
                        thread.IsBackground = True
                        thread.Start()

                        If blnImport Then ' Import
                            ' The progress bar is handed to the import so it can advance it. It is
                            ' reset to 0 whether the import succeeds or fails.
                            If pclsAutomationXBRLNotes.gf_ImportXBRLLinkageNotes(txtDefaultLoc, cboXBRLSet, objError, ProgressBar, chkAllowReimport, Me.Name) Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            ' Export runs only when the location folder exists; otherwise nothing
                            ' is exported and no message is shown here.
                            If FMergeBusiness.clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then ' Check folder exist or not

                                If pclsAutomationXBRLNotes.gf_ExportTemplate(txtDefaultLoc, cboXBRLSet, txtFileName, chkDefaultName, Me.Name) Then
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
            Me.Activate()
            ' A one-second pause before the form is re-enabled.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested for this thread, ResetAbort cancels it so the error can
            ' still be reported and the form restored.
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
        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            ' The key and row-number columns are hidden; only Code and Description stay visible in
            ' the lookup grid.
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150

        End With
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked Then
            ' The string comparison is true for any non-empty path. "\Export" is appended, so
            ' picking C:\Data gives C:\Data\Export.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else
            With OpenFileDialog
                ' FilterIndex 1 preselects the .xls filter.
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
        mblnDirty = clsData.Modified.Modified
    End Sub
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        ' Both radio buttons share this handler, so one switch runs it twice: once for the button
        ' being unchecked, once for the one being checked. The fields are cleared before the mode
        ' is applied.
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False
        If rbtnExport.Checked Then
            '-- Export
            pnlCheckBox.Visible = False
            blnImport = False

            ' Checking this runs chkDefaultName_CheckedChanged, which disables and clears
            ' txtFileName, so export starts with the default name.
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = Application.StartupPath & "\Export"
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            '-- Import
            pnlCheckBox.Visible = True
            blnImport = True
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If
    End Sub
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name on, the custom file name is locked and emptied. Unchecking only
        ' unlocks the box and keeps its text.
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = FMergeBusiness.clsData.Modified.Modified
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            'FMerge_13600 : remark first, no restrict for the strCharFilter validation-------------------------------------------------
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
            Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or _
            Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or _
            Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                ' Setting Handled drops the keystroke, so no character whose code is in the listed
                ' set ever reaches the file-name box.
                e.Handled = True
            End If
            'End FMerge_13600 --------------------------------------------------------------------------------------------------------
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
