' Runs a form that imports data from an Excel file or exports a template to a folder, for the
' period picked in a lookup. The radio buttons set the mode flag, clear the location fields and
' show or hide the controls for that mode. The Process button validates user rights and the inputs
' through the shared helper object, starts a background progress thread, then calls either the
' import or the export routine. Both period lookups share one column-formatting routine, and a
' dirty flag tracks edits to the location and file-name settings.
Imports System.Runtime.InteropServices
Imports System.Environment
Imports FMergeBusiness

Public Class Trx_ImpExp_AdvInterCo_Asso_TELNODOR
    Inherits DrateTix.bsFormSingle
    ''' <summary>
    ''' Shared helper that owns form initialisation, validation, import and export. Every toolbar
    ''' action passes the form's controls to it.
    ''' </summary>
    Private pclsImpExpAdvInterCoTELNODOR As New clsImpExpAdvInterCoTELNODOR
    Private objError As New ErrorProvider
    ''' <summary>
    ''' True in import mode and False in export mode. Only the radio-button handler sets it, and
    ''' Process reads it to pick the branch.
    ''' </summary>
    Private blnImport As Boolean
    Dim form As New FolderBrowserDialog
    Dim bIsFromLoad As Boolean = True
    ''' <summary>
    ''' Holds a clsData.Modified value. Load resets it to No after the default mode is set, because
    ''' that set clears the location text and the TextChanged handler would otherwise mark the form
    ''' modified.
    ''' </summary>
    Private mblnDirty As Object = clsData.Modified.No

    Private Sub Trx_ImpExp_AdvInterCo_Asso_TELNODOR_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsImpExpAdvInterCoTELNODOR
            .gf_IntializeForm(Me.cboPeriod, Me.lblPeriod, Me.lblFromPeriod, Me.cboFromPeriod)
        End With
        ' Checking Import fires the shared radio handler, which fills the fields for import mode
        ' before the dirty flag is reset.
        Me.rbtnImport.Checked = True
        mblnDirty = clsData.Modified.No
        bIsFromLoad = False
        'Validate User Access Right
        If Not clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", clsData.UserGroupId) Then Me.Close()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(Me.cboPeriod)
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(Me.cboFromPeriod)
    End Sub

    ''' <summary>
    ''' Formats the lookup grid of either period combo. The lookup's ReturnValue chooses the layout:
    ''' code columns are hidden and a readable header is set. For "FiscalYear", both code columns
    ''' are hidden and FiscalYear is shown as "Financial Year" at width 105. Any other ReturnValue
    ''' leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            Select Case cboPeriodLookUp.ReturnValue
                Case "FiscalYear"
                    With .Columns("Fin_Period_Code")
                        .Visible = False
                    End With
                    With .Columns("Fin_Year_Code")
                        .Visible = False
                    End With

                    With .Columns("FiscalYear")
                        .HeaderText = "Financial Year"
                        .Width = 105
                    End With
                Case "Fin_Quater_Code"
                    With .Columns("Fin_Period_Code")
                        .Visible = False
                    End With

                    With .Columns("Fin_Quater_Code")
                        .HeaderText = "Financial Quarter"
                    End With
                Case "FiscalPeriod"
                    With .Columns("Fin_Period_Code")
                        .Visible = False
                    End With
                    With .Columns("RowNo")
                        .Visible = False
                    End With
                    With .Columns("FiscalPeriod")
                        .HeaderText = "Financial Period"
                        .Width = 105
                    End With
            End Select
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form stays disabled with a wait cursor while the long operation runs. The Finally
        ' block undoes both on every exit path.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            With pclsImpExpAdvInterCoTELNODOR
                ' The security check comes first. If it fails, no input validation runs and no
                ' progress thread starts.
                If .gf_ValidateBatchProcessUserSecurities = True Then
                    If .gf_Validate(objError, Me.txtDefaultLoc, blnImport, chkDefaultName, Me.txtFileName, Me.cboPeriod, Me.chkWithRecord, Me.cboFromPeriod) = True Then
                        Dim _thread As System.Threading.Thread
                        _thread = Nothing
                        ' The progress animation runs on its own background thread, so it keeps
                        ' moving while this handler blocks the UI thread. Setting IsBackground
                        ' means it cannot keep the process alive.
                        _thread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                        _thread.Priority = Threading.ThreadPriority.Highest
                        _thread.IsBackground = True
                        _thread.Start()
                        If blnImport = True Then
                            ' The import reads the file named in txtDefaultLoc for the period in
                            ' cboPeriod and reports progress on ProgressBar. The bar is reset to
                            ' zero whether the import succeeds or fails.
                            If .gf_ImportAdvInterCoTELNODOR(Me.txtDefaultLoc, objError, Me.ProgressBar, Me.cboPeriod, Me.Name, True) Then
                                GlobalModule.gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                Me.ProgressBar.Value = 0
                            Else
                                Me.ProgressBar.Value = 0
                            End If
                        Else
                            ' Export goes ahead only if the target folder exists. Otherwise the
                            ' branch silently does nothing.
                            If clsExtended.CheckFolderExists(Me.txtDefaultLoc.Text) Then
                                If chkWithRecord.Checked = True Then
                                    ' When "with record" is checked, the from-period lookup is
                                    ' resolved from its current text before the export reads it.
                                    cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                                End If
                                If .gf_ExportTemplate(Me.txtDefaultLoc, Me.txtFileName, Me.chkDefaultName, Me.Name, chkWithRecord, cboFromPeriod, True) = True Then
                                    GlobalModule.gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                End If
                            End If
                        End If
                        ' Stops the loading animation started for the batch. It is reached only
                        ' when both checks passed.
                        GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' Exceptions stop the loading circle and are reported. The Finally block restores the cursor
            ' and re-enables the form.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            ' Exit Sub still runs the Finally block, so the cursor is restored there.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Export mode picks a folder and appends "\Export" to it. Import mode picks an Excel file,
        ' with .xls offered first and .xlsx second.
        If rbtnExport.Checked = True Then
            If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
                Me.txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If
        Else
            With Me.OpenFileDialog
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With
            If Me.OpenFileDialog.ShowDialog() = DialogResult.OK Then
                Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            End If
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub
    ''' <summary>
    ''' Handles both radio buttons. A mode switch therefore runs it twice, once for the button being
    ''' unchecked and once for the one being checked. Each run clears the fields and then applies
    ''' the state of rbtnExport.
    ''' </summary>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImport.CheckedChanged, rbtnExport.CheckedChanged
        Me.txtDefaultLoc.Text = ""
        Me.txtFileName.Text = ""
        Me.chkDefaultName.Checked = False
        If rbtnExport.Checked = True Then
            Me.pnlCheckBox.Visible = False
            blnImport = False
            ' In export mode the default file name is checked, which disables and clears
            ' txtFileName through its own handler. The location defaults to the application's
            ' Export folder.
            Me.chkDefaultName.Checked = True
            Me.txtDefaultLoc.Text = Application.StartupPath & "\Export"
            Me.lblLocation.Text = "Export location"
            Me.ProgressBar.Visible = False
        Else
            Me.pnlCheckBox.Visible = True
            blnImport = True
            Me.lblLocation.Text = "Import location"
            Me.ProgressBar.Visible = True
        End If

    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' A default name makes the file-name box read-only and empty. Either way the form is
        ' marked modified.
        If chkDefaultName.Checked Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.BackColor = Color.WhiteSmoke
            Me.txtFileName.Text = ""
        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.Yes

    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Rejects the quote, colon, question mark, pipe, backslash, slash, angle brackets,
            ' period, apostrophe and asterisk keys, so these characters cannot be typed into the
            ' file name.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
