' A Windows form that either imports XBRL items from an Excel file into a chosen XBRL set or
' exports a template for that set into a folder. The radio buttons set blnImport, and the Process
' toolbar button reads it to call gf_ImportXBRLItem or gf_ExportTemplate, but only after two
' validation passes succeed. Load removes the summary tab, fills the set lookup and checks group
' security, closing the form if viewing is refused. The set lookup, location, file name and
' statement checkboxes feed both validators, and edits to several of them mark mblnDirty as Dirty.
Imports System.Windows.Forms
Imports FMergeBusiness.BusinessLayer
Imports FMergeBusiness.ExcelLayer
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Threading
Imports FMergeBusiness.FileLayer
Imports FMergeBusiness.clsData

Public Class Trx_Automation_XBRLItem
    Inherits DrateTix.bsForm

#Region " Variable "

    Private pclsAutomationXBRLCat As New clsAutomationXBRLCat
    Private pclsAutomationXBRLItem As New clsAutomationXBRLItem
    Private objError As New ErrorProvider
    ''' <summary>
    ''' True in import mode and False in export mode; only the shared radio handler writes it, and
    ''' Process reads it for both validation and dispatch.
    ''' </summary>
    Private blnImport As Boolean
    ''' <summary>
    ''' Kept as a field so the same folder picker is reused each time export browsing runs.
    ''' </summary>
    Private form As New FolderBrowserDialog
    ''' <summary>
    ''' Holds a Modified value in an Object; Load resets it to None and the input handlers set it to
    ''' Dirty.
    ''' </summary>
    Private mblnDirty As Object = Modified.None

#End Region

    Private Sub Trx_Automation_XBRLItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)

        Call pclsAutomationXBRLCat.gf_IntializeForm(Me.cboXBRLSet)

        ' When this changes the radio state it runs the shared radio handler, which clears
        ' txtDefaultLoc; that fires txtDefaultLoc_TextChanged and marks the form Dirty, so the
        ' reset below must come after this line.
        Me.rbtnImport.Checked = True

        mblnDirty = Modified.None

        Dim lstr_Step As String
        Dim blnResult As Boolean
        'check group security
        lstr_Step = "ImpExpXBRLTool"
        ' Checks the "ImpExpXBRLTool" step against the user's group; a False result closes the
        ' form before anything else runs.
        blnResult = FMergeBusiness.clsData.gf_ValidateAllowViewForm(lstr_Step, FMergeBusiness.clsData.UserGroupId, False)
        If Not blnResult Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        ' The form stays disabled with a wait cursor until the Finally block, so the user cannot
        ' start a second run.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Me.Cursor = Cursors.WaitCursor

        Dim blnResult As Boolean

        Try
            With pclsAutomationXBRLCat
                '-------------------
                'Step 1 : Validation
                '-------------------
                blnResult = .gf_ValidateBatchProcessUserSecurities()
                ' Each check gates the next: batch security first, then the set, location and file
                ' name through the category class, then the statement checkboxes through the item
                ' class; any False skips the rest.
                If blnResult Then
                    blnResult = .gf_Validate(objError, Me.cboXBRLSet, Me.txtDefaultLoc, blnImport, Me.chkDefaultName, Me.txtFileName)
                    If blnResult Then
                        With pclsAutomationXBRLItem
                            blnResult = .gf_Validate(objError, blnImport, Me.chkBS, Me.chkIS, Me.chkOCI, Me.chkCF, Me.chkSOCIE, Me.chkNTFS)
                            If blnResult Then

                                'Start Thread
                                Dim threadProcessBar As System.Threading.Thread = Nothing
                                ' The progress animation runs on its own background thread so it
                                ' does not keep the process alive once the form closes.
                                threadProcessBar = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf BackgroundProcessBar))
                                threadProcessBar.Priority = ThreadPriority.Highest
                                threadProcessBar.IsBackground = True
                                threadProcessBar.Start()

                                'add backgroud doing processing here
                                If blnImport Then
                                    ' The progress bar is reset to zero whether or not the import
                                    ' succeeds; only success shows the ImportSuccess message.
                                    If pclsAutomationXBRLItem.gf_ImportXBRLItem(Me.txtDefaultLoc, Me.cboXBRLSet, Me.chkBS, Me.chkIS, Me.chkOCI, Me.chkCF, Me.chkSOCIE, Me.chkNTFS, objError, Me.ProgressBar, Me.Name) Then
                                        gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                        'add end processing here
                                        Me.ProgressBar.Value = 0
                                    Else

                                        Me.ProgressBar.Value = 0
                                    End If
                                Else
                                    ' Export runs only when the chosen folder already exists, and
                                    ' nothing is shown when it does not.
                                    If FMergeBusiness.clsExtended.CheckFolderExists(Me.txtDefaultLoc.Text) Then
                                        If pclsAutomationXBRLItem.gf_ExportTemplate(Me.txtDefaultLoc, Me.cboXBRLSet, Me.txtFileName, Me.chkDefaultName, Me.chkWithRecord, Me.Name) Then
                                            gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                        End If
                                    End If
                                End If

                            End If

                            ' Sits outside the inner If, so the loading circle is stopped whenever
                            ' the category validation passed, even if the item validation failed.
                            SplashFrom.LoadingCircle1.Active = False
                        End With
                    End If
                End If
            End With
            System.Windows.Forms.Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' ResetAbort cancels the abort so the exception is not raised again at the end of this
            ' Catch and the error can be reported normally.
            If TypeOf ex Is ThreadAbortException Then
                Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' The Finally block restores the cursor and re-enables the form on every path,
            ' including after an error.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding

        ' Hides the internal key and row number columns and relabels the visible code and
        ' description columns of the lookup grid.
        With Me.cboXBRLSet.frmLookUpDGV.dgvLookUp
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140

            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150

        End With
    End Sub

    ''' <summary>
    ''' The import panel shows only when a set is chosen and import mode is active; the item class
    ''' then sets up the BS and IS checkboxes and their method labels for that set.
    ''' </summary>
    Private Sub cboXBRLSet_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXBRLSet.TextChanged

        If Me.cboXBRLSet.Text.Trim = "" Then
            Me.pnlImport.Visible = False
        ElseIf Me.rbtnExport.Checked Then
            Me.pnlImport.Visible = False
        Else
            Me.pnlImport.Visible = True
            pclsAutomationXBRLItem.gf_IntializeForm(Me.cboXBRLSet, Me.chkBS, Me.lblMethodBS, Me.chkIS, Me.lblMethodPL)
        End If

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If Me.rbtnExport.Checked Then
            ' The `> ""` test rejects an empty path, and "\Export" is appended to whatever folder
            ' is picked.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso form.SelectedPath > "" Then
                Me.txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else

            ' In import mode a file is chosen instead, starting in the application's Export folder
            ' with the .xls filter selected first.
            With Me.OpenFileDialog
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            End If

        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = Modified.Dirty
    End Sub

    ''' <summary>
    ''' Checking All ticks and locks all six statements; unchecking clears and unlocks all six, so
    ''' earlier individual choices are lost. Errors are ignored.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If Me.chkAll.Checked Then
                Me.chkBS.Checked = True
                Me.chkIS.Checked = True
                Me.chkOCI.Checked = True
                Me.chkCF.Checked = True
                Me.chkSOCIE.Checked = True
                Me.chkNTFS.Checked = True

                Me.chkBS.Enabled = False
                Me.chkIS.Enabled = False
                Me.chkOCI.Enabled = False
                Me.chkCF.Enabled = False
                Me.chkSOCIE.Enabled = False
                Me.chkNTFS.Enabled = False
            Else
                Me.chkBS.Checked = False
                Me.chkIS.Checked = False
                Me.chkOCI.Checked = False
                Me.chkCF.Checked = False
                Me.chkSOCIE.Checked = False
                Me.chkNTFS.Checked = False

                Me.chkBS.Enabled = True
                Me.chkIS.Enabled = True
                Me.chkOCI.Enabled = True
                Me.chkCF.Enabled = True
                Me.chkSOCIE.Enabled = True
                Me.chkNTFS.Enabled = True
            End If

            mblnDirty = Modified.Dirty

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so one switch runs this twice (once for the button being
    ''' unchecked and once for the one being checked), and rbtnExport.Checked decides the final
    ''' state.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        Me.txtDefaultLoc.Text = ""
        Me.txtFileName.Text = ""
        ' Forcing False first means that setting True in export mode always raises
        ' chkDefaultName_CheckedChanged, which disables and clears the file name box.
        Me.chkDefaultName.Checked = False
        If Me.rbtnExport.Checked Then
            Me.pnlCheckBox.Visible = False
            Me.pnlImport.Visible = False
            Me.blnImport = False
            Me.chkDefaultName.Checked = True
            ' Export defaults to the application's Export folder and hides the progress bar;
            ' import leaves the location empty for the file browser to fill.
            Me.txtDefaultLoc.Text = Application.StartupPath & "\Export"
            Me.lblLocation.Text = "Export location"
            Me.ProgressBar.Visible = False
        Else
            Me.pnlCheckBox.Visible = True
            If Not Me.cboXBRLSet.Text.Trim = "" Then
                Me.pnlImport.Visible = True
            Else
                Me.pnlImport.Visible = False
            End If

            Me.blnImport = True
            Me.lblLocation.Text = "Import location"
            Me.ProgressBar.Visible = True
        End If
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged

        ' With the default name on, the custom file name box is greyed out and emptied, so a stale
        ' name is not passed to the export.
        If Me.chkDefaultName.Checked Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.BackColor = Color.WhiteSmoke
            Me.txtFileName.Text = ""
        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.BackColor = Color.White
        End If
        mblnDirty = Modified.Dirty
    End Sub


    ''' <summary>
    ''' Only typed keys are filtered here, so text pasted into the box does not pass through this
    ''' check; errors are ignored.
    ''' </summary>
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            '<>:"/\|?*.' not allowed charater
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or _
               Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or _
               Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or _
               Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
