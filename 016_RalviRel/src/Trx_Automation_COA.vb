' Lets the user either import data from a chosen Excel file or export a template into a folder,
' with two radio buttons picking the mode. The shared radio handler sets blnImport and resets the
' location, file name and option controls. The Process toolbar button then passes those controls
' and blnImport to clsAutomationCOA for validation before running the import or the export. The
' edit handlers only mark mblnDirty as Unsaved.
Imports System.Threading
Imports FMergeBusiness

Public Class Trx_Automation_COA
    Inherits bsForm

    ''' <summary>
    ''' Business object that validates, imports and exports; every Process click reuses this single
    ''' instance.
    ''' </summary>
    Dim pclsAutomationCOA As New clsAutomationCOA
    Dim objError As New ErrorProvider
    Dim blnImport As Boolean
    ''' <summary>
    ''' Kept for the form's lifetime, so a later browse opens at the folder chosen before.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' Reset to Saved on load and set to Unsaved by the edit handlers; nothing shown here reads it.
    ''' </summary>
    Dim mblnDirty = clsData.Modified.Saved

    Private Sub Trx_Automation_COA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        ' If this changes the button's state, it raises the shared radio handler, which switches
        ' the form into import mode.
        Me.rbtnImport.Checked = True

        mblnDirty = clsData.Modified.Saved
        ' The form is closed from inside Load when the user's group may not view it.
        If Not clsData.gf_ValidateAllowViewForm("ImportExportCOA", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The import or export runs on the UI thread, so the form is disabled to block input until
        ' the Finally block re-enables it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim thdProcess As Thread

            If Me.pclsAutomationCOA.gf_ValidateBatchProcessUserSecurities = True Then
                If Me.pclsAutomationCOA.gf_Validate(objError, txtDefaultLoc, _
                                                    chkL2Code, chkL3Code, _
                                                    chkL4Code, chkSubCat, _
                                                    pnlCheckBox, blnImport, _
                                                    chkDefaultName, txtFileName) = True Then
                    thdProcess = Nothing
                    ' Started before the synchronous work so it runs alongside it; as a background
                    ' thread it cannot keep the process alive after the form exits.
                    thdProcess = New Thread(AddressOf BackgroundProcessBar)
                    thdProcess.Priority = ThreadPriority.Highest
                    thdProcess.IsBackground = True
                    thdProcess.Start()

                    If blnImport = True Then
                        ' The progress bar is handed to the import and reset to zero whether it
                        ' succeeds or fails.
                        If Me.pclsAutomationCOA.gf_ImportCOA(txtDefaultLoc, chkL2Code, chkL3Code, chkL4Code, chkSubCat, objError, Me.ProgressBar, Me.Name) = True Then
                            gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            Me.ProgressBar.Value = 0
                        Else
                            Me.ProgressBar.Value = 0
                        End If
                    Else
                        ' If the folder does not exist, no export is attempted and no message is
                        ' shown.
                        If clsExtended.CheckFolderExists(Me.txtDefaultLoc.Text) Then
                            If Me.pclsAutomationCOA.gf_ExportTemplate(Me.txtDefaultLoc, txtFileName, chkDefaultName, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        End If
                    End If
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End If

            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            ' Blocks the UI thread for one second before the form is enabled again.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As System.Exception
            ' When an abort is pending on this thread, ResetAbort cancels it so the handler can
            ' report the error and restore the form.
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
            ' Runs on every path, including failed validation, so the form is always usable again
            ' afterwards.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked Then
            ' The dialog object is reused, so SelectedPath keeps the last choice even after a
            ' cancel; only a confirmed choice changes the location.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                ' The chosen folder gets "\Export" appended, so picking C:\Data gives
                ' C:\Data\Export.
                Me.txtDefaultLoc.Text = form.SelectedPath & "\" & "Export"
            End If
        Else
            With OpenFileDialog
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                ' Index 1 selects the first filter entry, the .xls files.
                .FilterIndex = 1
                .RestoreDirectory = True
            End With
            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Unsaved
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Checking All ticks and locks the four options; clearing it unticks and unlocks them,
            ' so earlier individual choices are lost either way.
            If chkAll.Checked Then
                chkL2Code.Checked = True
                chkL3Code.Checked = True
                chkL4Code.Checked = True
                chkSubCat.Checked = True

                chkL2Code.Enabled = False
                chkL3Code.Enabled = False
                chkL4Code.Enabled = False
                chkSubCat.Enabled = False
            Else
                chkL2Code.Checked = False
                chkL3Code.Checked = False
                chkL4Code.Checked = False
                chkSubCat.Checked = False

                chkL2Code.Enabled = True
                chkL3Code.Enabled = True
                chkL4Code.Enabled = True
                chkSubCat.Enabled = True
            End If

            mblnDirty = clsData.Modified.Unsaved
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so one switch runs it twice (once for the button losing the
    ''' check and once for the one gaining it). Each run resets the fields, and the final state
    ''' follows rbtnExport.Checked.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        Me.txtDefaultLoc.Text = ""
        Me.txtFileName.Text = ""
        ' Clearing this and then setting it again for export fires chkDefaultName_CheckedChanged
        ' each time. In export mode the file name box ends up disabled and empty, while import
        ' mode leaves it enabled.
        chkDefaultName.Checked = False
        If rbtnExport.Checked Then
            pnlCheckBox.Visible = False
            blnImport = False
            chkDefaultName.Checked = True
            Me.txtDefaultLoc.Text = Application.StartupPath & "\Export"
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
        ' With the default name chosen, any typed file name is discarded and the box is locked.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If

        mblnDirty = clsData.Modified.Unsaved
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            If _
                (Asc(e.KeyChar)) = 34 Or _
                (Asc(e.KeyChar)) = 58 Or _
                (Asc(e.KeyChar)) = 63 Or _
                (Asc(e.KeyChar)) = 124 Or _
                (Asc(e.KeyChar)) = 92 Or _
                (Asc(e.KeyChar)) = 47 Or _
                (Asc(e.KeyChar)) = 62 Or _
                (Asc(e.KeyChar)) = 46 Or _
                (Asc(e.KeyChar)) = 39 Or _
                (Asc(e.KeyChar)) = 60 Or _
                (Asc(e.KeyChar)) = 42 Then

                ' Marking the key as handled stops any of the listed characters from reaching the
                ' file name box.
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
