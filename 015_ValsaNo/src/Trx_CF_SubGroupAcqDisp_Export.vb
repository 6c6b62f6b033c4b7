' A Windows Forms screen that exports a template for a chosen group and period to a folder on
' disk. On load it hides the summary tab, lets the business object fill the group and period
' lookups, sets default options and closes itself if the user group may not view it. The lookup
' binding handlers rename and hide grid columns, using the business object's year type for the
' period grid. The Process button disables the form and starts a background thread for the
' progress display. It then runs the security check, validation, folder check and export in that
' order, each gating the next, and re-enables the form in Finally.
Imports FMergeBusiness

Public Class Trx_CF_SubGroupAcqDisp_Export
    Inherits bsForm

    ' -- Form object
    ' -----------------------------------------------------------------
    Dim pclsTrxCFSubGroupAcqDispExport As New clsTrxCFSubGroupAcqDispExport

    ''' <summary>
    ''' Passed to gf_Validate together with the controls it checks.
    ''' </summary>
    Dim objError As New ErrorProvider()
    ''' <summary>
    ''' One folder dialog kept for the form's lifetime, so Browse reopens the same instance each
    ''' time.
    ''' </summary>
    Dim form As New FolderBrowserDialog

    ''' <summary>
    ''' Starts as NotModified and becomes Modified when the location or the default-name option
    ''' changes.
    ''' </summary>
    Dim mblnDirty As Object = clsData.Modified.NotModified

    Private Sub Trx_CF_SubGroupAcqDisp_Export_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab is removed at load, so this screen never shows it.
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)

        With pclsTrxCFSubGroupAcqDispExport
            .gf_IntializeForm(cboGroup, cboPeriod, lblPeriod)
        End With

        Me.chkDefaultName.Checked = True
        Me.txtDefaultLoc.Text = Application.StartupPath + "\Export"
        Me.lblLocation.Text = "Export location"
        Me.chkWithRecord.Checked = True
        ' Setting the defaults above can raise the TextChanged and CheckedChanged handlers, which
        ' mark the form Modified. The flag is reset here so a freshly opened form counts as
        ' unchanged.
        mblnDirty = clsData.Modified.NotModified

        ' This check runs after the defaults are set, and a denied user sees the form close at
        ' once.
        If clsData.gf_ValidateAllowViewForm("ImpExpCFTemplate", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Any year type other than "Year" or "Quarter" falls to the period layout. Each branch
            ' indexes columns by name, so the lookup query must return those columns.
            If pclsTrxCFSubGroupAcqDispExport.pgCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCFSubGroupAcqDispExport.pgCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Disabling the form blocks a second Process click while the export runs.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim _sTheThreadSplash As Threading.Thread = Nothing
        _sTheThreadSplash = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        _sTheThreadSplash.Priority = Threading.ThreadPriority.Highest
        ' As a background thread, the progress display cannot keep the application alive after the
        ' form closes.
        _sTheThreadSplash.IsBackground = True
        _sTheThreadSplash.Start()

        Try
            With pclsTrxCFSubGroupAcqDispExport
                ' A failed security check skips every later step and shows no message here.
                If .gf_ValidateBatchProcessUserSecurities = False Then
                Else
                    If .gf_Validate(objError, Me.cboPeriod, Me.txtDefaultLoc, Me.chkDefaultName, Me.txtFileName) Then
                        ' The export runs only when the target folder already exists; this method
                        ' does not create it.
                        If clsExtended.CheckFolderExists(Me.txtDefaultLoc.Text) Then
                            If .gf_ExportTemplate(Me.cboPeriod, Me.cboGroup, Me.txtDefaultLoc, Me.txtFileName, Me.chkDefaultName, Me.chkWithRecord, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        End If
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
            ' An abort request still pending when the exception arrives is cancelled, so the
            ' handler can finish restoring the form.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on both success and failure, restoring the cursor, stopping the loading circle
            ' and re-enabling the form.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Only a confirmed selection replaces the location. "\Export" is always appended, e.g.
        ' "C:\Data" becomes "C:\Data\Export".
        If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
            Me.txtDefaultLoc.Text = form.SelectedPath + "\Export"
        End If
    End Sub
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Modified
    End Sub
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name checked, the file name is cleared and locked, so only a custom
        ' name reaches validation.
        If Me.chkDefaultName.Checked = True Then
            Me.txtFileName.Enabled = False
            Me.txtFileName.BackColor = Color.WhiteSmoke
            Me.txtFileName.Text = ""
        Else
            Me.txtFileName.Enabled = True
            Me.txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.Modified
    End Sub
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Blocks characters Windows forbids in file names, plus "." and "'". Typing "." is
            ' discarded, so no extension can be typed.
            If Asc(e.KeyChar) = Asc("""") Or Asc(e.KeyChar) = Asc(":") Or Asc(e.KeyChar) = Asc("?") Or _
                Asc(e.KeyChar) = Asc("|") Or Asc(e.KeyChar) = Asc("\") Or Asc(e.KeyChar) = Asc("/") Or _
                    Asc(e.KeyChar) = Asc(">") Or Asc(e.KeyChar) = Asc(".") Or Asc(e.KeyChar) = Asc("'") Or Asc(e.KeyChar) = Asc("<") Or Asc(e.KeyChar) = Asc("*") Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
