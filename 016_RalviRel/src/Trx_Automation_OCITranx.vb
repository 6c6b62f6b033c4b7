' Drives a form that either imports transactions from an Excel workbook or exports a template to a
' folder, with all the real work handed to clsAutomationOCITranx. The radio buttons set the mode
' flag blnImport and reset the location, file name and default-name fields. The Process button
' checks batch security, then validates the inputs, then runs the import or export. The dirty flag
' is raised by edits to the location and default-name controls.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
Imports System.Drawing
Imports System.Threading


Public Class Trx_Automation_OCITranx
    Inherits bsForm

#Region " Variables "

    ''' <summary>
    ''' Shared helper for validation, import and export, and it keeps no state in this form.
    ''' </summary>
    Private pclsAutomationOCITranx As New clsAutomationOCITranx

    ''' <summary>
    ''' Passed to validation and import so errors can be marked against the controls.
    ''' </summary>
    Private objError As New ErrorProvider

    ''' <summary>
    ''' True in import mode and False in export mode, and it is set only by the mode handler.
    ''' </summary>
    Private blnImport As Boolean

    ''' <summary>
    ''' A single folder dialog is reused, so it reopens on the last chosen path.
    ''' </summary>
    Dim form As New FolderBrowserDialog

    Private mblnDirty As Object = clsData.Modified.NotModified
#End Region

#Region "Form Control"

    ''' <summary>
    ''' Checking Import runs the mode handler, which can clear txtDefaultLoc and raise Modified
    ''' through TextChanged, so the dirty flag is reset after it.
    ''' </summary>
    Private Sub Trx_Automation_OCITranx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tabInfomation.TabPages.Remove(tabpSummary)
        rbtnImport.Checked = True

        mblnDirty = clsData.Modified.NotModified

        Dim mblnReturn As Boolean

        mblnReturn = clsData.gf_ValidateAllowViewForm("ImpExpOCITool", clsData.UserGroupId, False)

        ' The form closes at once when the user group may not view the tool.
        If mblnReturn = False Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Event Handler"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form stays disabled while import or export runs on this thread, and the Finally block
    ''' re-enables it on every path.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim objThread As Thread
        Me.Cursor = Cursors.WaitCursor
        Try
            With pclsAutomationOCITranx

                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_Validate(objError, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) = True Then
                        objThread = Nothing
                        ' A separate background thread runs BackgroundProcessBar while the import
                        ' or export blocks this thread.
                        objThread = New Thread(AddressOf BackgroundProcessBar)
                        objThread.Priority = ThreadPriority.Highest
                        objThread.IsBackground = True
                        objThread.Start()
                        If blnImport = True Then

                            If .gf_ImportOCITranx(txtDefaultLoc, objError, ProgressBar, chkAllowReimport, Me.Name) Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                ' The progress bar is reset to zero after both success and
                                ' failure.
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If '.gf_ImportOCITranx
                        ElseIf clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                            If .gf_ExportTemplate(txtDefaultLoc, txtFileName, chkDefaultName, Me.Name) Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        End If
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If

            End With
            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' A pending ThreadAbortException would be raised again at the end of this Catch unless
            ' ResetAbort clears it.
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
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then
            ' `> ""` is a string comparison that needs a non-empty path, and "\Export" is
            ' appended, so choosing C:\Data gives C:\Data\Export.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else
            With OpenFileDialog
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                ' Index 1 selects the first filter, the .xls entry.
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            If Me.OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub

    ''' <summary>
    ''' This handler is wired to both radio buttons, so one switch of mode runs it twice, once for
    ''' the button that clears and once for the one that becomes checked.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        chkDefaultName.Checked = False
        If rbtnExport.Checked = True Then
            pnlCheckBox.Visible = False
            blnImport = False
            ' Export defaults to the standard file name, and its location defaults to the Export
            ' folder beside the executable.
            chkDefaultName.Checked = True
            txtDefaultLoc.Text = Application.StartupPath + "\Export"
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
        ' While the default name is in use, the file name box is cleared and locked.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Blocks the characters Windows forbids in file names (" : ? | \ / > < *) and also the
            ' period and the apostrophe, by their ASCII codes.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then e.Handled = True

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
