' Runs a form that imports cash flow transaction description data from an Excel file or exports a
' template to a folder, chosen by two radio buttons. The radio handler sets blnImport, which later
' selects the import or export path in the Process handler. That handler disables the form, checks
' batch security and the inputs, starts a background thread running BackgroundProcessBar, then
' runs the import or export on the UI thread. Checkbox and location edits mark mblnDirty as
' modified.
#Region " Imports "

Imports DrateTix
Imports FMergeBusiness
Imports System.Threading
Imports System.ComponentModel
#End Region

Public Class Trx_Automation_CFTranDesc

#Region " Variables "
    ''' <summary>
    ''' Performs the security checks, validation, import and export; every Process click reuses this
    ''' one instance.
    ''' </summary>
    Dim pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Dim objError As New System.Windows.Forms.ErrorProvider
    Dim blnImport As Boolean
    ''' <summary>
    ''' Kept for the life of the form, so a later export browse opens with the previously chosen
    ''' folder.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Typed Object but holds a clsData.Modified value, set to Modifiedtrue by the location,
    ''' default-name and select-all handlers.
    ''' </summary>
    Dim mblnDirty As Object = clsData.Modified.NotModified

#End Region

#Region " User Interface Related Event "

    Private Sub Trx_Automation_CFTranDesc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tabInfomation.TabPages.Remove(tabpSummary)
        rbtnImport.Checked = True

        mblnDirty = clsData.Modified.NotModified

        ' The form is fully set up before the view permission is checked, and closes at once if
        ' the user group may not view it.
        If Not clsData.gf_ValidateAllowViewForm("ImportCFTransDesc", clsData.UserGroupId, False) Then
            Close()
            Exit Sub
        End If


    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thdCheckUnique As Thread

        ' The form stays disabled until the Finally block, so a second click can't start
        ' overlapping runs.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Me.Cursor = Cursors.WaitCursor

        Try
            With pclsAutomationCFTranDesc

                'Check validation
                If (.gf_ValidateBatchProcessUserSecurities) Then
                    ' blnImport is passed with the controls, so one call validates either mode.
                    If .gf_Validate(objError, _
                                   txtDefaultLoc, _
                                   chkCFTranDesc, _
                                   chkSubCat, _
                                   chkAsignSubCat, _
                                   blnImport, _
                                   chkDefaultName, _
                                   txtFileName) Then

                        ' As a background thread it won't keep the process alive on exit; it runs
                        ' alongside the import or export, which stay on this thread.
                        thdCheckUnique = New Thread(AddressOf BackgroundProcessBar)
                        thdCheckUnique.Priority = ThreadPriority.Highest
                        thdCheckUnique.IsBackground = True
                        thdCheckUnique.Start()

                        'If it is Import
                        If blnImport Then
                            'Import Cash Flow Transaction Description
                            If .gf_ImportCFTranDesc(txtDefaultLoc, _
                                                    chkCFTranDesc, _
                                                    chkSubCat, _
                                                    objError, _
                                                    ProgressBar, _
                                                    Me.Name, _
                                                    chkAsignSubCat) Then

                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ' The progress bar is reset to zero whether the import succeeds or
                                ' fails.
                                ProgressBar.Value = 0

                            Else

                                ProgressBar.Value = 0

                            End If

                        Else
                            'If it is export
                            'Check directory exists
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                                'Export Template
                                If .gf_ExportTemplate(txtDefaultLoc, _
                                                      txtFileName, _
                                                      chkDefaultName, _
                                                      Me.Name) Then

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
            ' A one-second pause comes before the form is re-enabled.
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' Only when an abort was requested on this thread is it cancelled, so the rest of this
            ' handler can restore the form.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            ' Guarded so that clean-up in the catch does not itself throw when SplashFrom is
            ' Nothing.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' restore the cursor back to the default
            Cursor = Cursors.Default
            Application.DoEvents()
            ' Runs on every path, including failed validation, so the form never stays disabled.
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        If rbtnExport.Checked Then
            ' A cancelled dialog leaves SelectedPath as before, so the location only changes when
            ' the user confirms. For example, choosing C:\Data sets C:\Data\Export.
            If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath + "\Export"
            End If
        Else
            With OpenFileDialog
                .InitialDirectory = Application.StartupPath() + "\Export"
                ' FilterIndex 1 picks the .xls entry first; the .xlsx entry is the second option.
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                ' RestoreDirectory puts the process's current directory back after the dialog
                ' closes.
                .RestoreDirectory = True
            End With

            If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If


    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modifiedtrue
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so switching mode runs it twice; each run clears the fields
    ''' first and then applies the state of rbtnExport, giving the same final result.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False

        If rbtnExport.Checked Then
            pnlCheckBox.Visible = False
            blnImport = False
            chkDefaultName.Checked = True
            ' For example, a startup path of C:\App gives C:\App\Export.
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

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged

        ' With the default name on, the typed name is cleared and locked, so export receives only
        ' an empty txtFileName.
        If chkDefaultName.Checked Then
            txtFileName.Enabled = False
            txtFileName.BackColor = System.Drawing.Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = System.Drawing.Color.White
        End If

        mblnDirty = clsData.Modified.Modifiedtrue

    End Sub

#End Region

#Region " Filename validation "

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Rejects the ASCII codes of " : ? | \ / > . ' < and *; setting Handled stops the
            ' character from reaching the box.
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


#End Region

#Region " Selected All checked / unchecked changed "

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Select-all checks and locks the three options; unchecking it also clears all three
            ' rather than restoring earlier choices.
            If chkAll.Checked Then
                chkCFTranDesc.Checked = True
                chkSubCat.Checked = True
                chkAsignSubCat.Checked = True
                chkCFTranDesc.Enabled = False
                chkSubCat.Enabled = False
                chkAsignSubCat.Enabled = False
            Else
                chkCFTranDesc.Checked = False
                chkSubCat.Checked = False
                chkAsignSubCat.Checked = False
                chkCFTranDesc.Enabled = True
                chkSubCat.Enabled = True
                chkAsignSubCat.Enabled = True
            End If
            mblnDirty = clsData.Modified.Modifiedtrue

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
