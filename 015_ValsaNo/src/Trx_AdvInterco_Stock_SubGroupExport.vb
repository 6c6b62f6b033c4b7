' Drives a form that exports interco stock data by sub-group for a chosen period into a folder on
' disk. On load, the two helper objects fill the period, export-option and exclusion lookups, and
' the location defaults to an Export folder under the application's startup path. The Process
' toolbar button runs a chain of checks: batch security, field validation and folder existence.
' Only when all of them pass does it call the export, and it shows a success message only if the
' export returns True. The checkbox and browse handlers keep the location, file name and exclusion
' inputs in line with what validation and export read.
#Region "Imports Statement"
Imports RalviRel.clsApplicationTools
Imports RalviRel.clsVariable
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix.Common_Function
#End Region

Public Class Trx_AdvInterco_Stock_SubGroupExport
    Inherits bsForm

#Region "Class Object"
    ''' <summary>
    ''' Fills the period and export-option lookups and supplies the year type that decides which
    ''' period columns are shown.
    ''' </summary>
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Runs the security check, validation and export, and fills the exclusion lookup.
    ''' </summary>
    Private pclsTrxAdvIntercoStockSubGroupExport As New clsTrxAdvIntercoStockSubGroupExport
    ''' <summary>
    ''' Handed to gf_Validate together with the input controls.
    ''' </summary>
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Created once per form, so each Browse click reuses the same dialog instance.
    ''' </summary>
    Private form As New FolderBrowserDialog
#End Region

#Region "Toolbar Constant"
    ''' <summary>
    ''' Set to Change by the location and default-name handlers, and reset to Unchange at the end of
    ''' load.
    ''' </summary>
    Private mblnDirty = Modified.Unchange
#End Region


    Private Sub Trx_AdvInterco_Stock_SubGroupExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Remove hidden tabpage
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsTrxAdvIntercoStockImportBatch.gf_IntializeForm(cboPeriod, lblPeriod, True, cboExportOption)
        pclsTrxAdvIntercoStockSubGroupExport.gf_IntializeForm(cboExclusion)
        chkDefaultName.Checked = True
        txtDefaultLoc.Text = Application.StartupPath & "\Export"
        lblLocation.Text = "Export location"

        ' Setting the checkbox and location above can fire their change handlers, which mark the
        ' form changed. Resetting the flag here leaves a freshly loaded form unchanged.
        mblnDirty = Modified.Unchange
        ' The permission check runs after setup, and a user without view rights for
        ' ImpExpAdvInterco has the form closed.
        If gf_ValidateAllowViewForm("ImpExpAdvInterco", UserGroupId, True) = False Then Me.Close()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' Runs after the period lookup grid binds, hiding code columns and relabelling the visible
        ' one to suit the year type. Year mode shows FiscalYear, Quarter mode shows
        ' Fin_Quater_Code, and any other value falls through to the FiscalPeriod layout.
        Dim DgvLookup As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp
        'Check Year or month based on setup
        If pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Year" Then
            DgvLookup.Columns("Fin_Period_Code").Visible = False
            DgvLookup.Columns("Fin_Year_Code").Visible = False
            DgvLookup.Columns("FiscalYear").HeaderText = "Financial Year"
            DgvLookup.Columns("FiscalYear").Width = 105
        ElseIf pclsTrxAdvIntercoStockImportBatch.pgTransactionYearType = "Quarter" Then
            DgvLookup.Columns("Fin_Period_Code").Visible = False
            DgvLookup.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            DgvLookup.Columns("Fin_Period_Code").Visible = False
            DgvLookup.Columns("RowNo").Visible = False
            DgvLookup.Columns("FiscalPeriod").HeaderText = "Financial Period"
            DgvLookup.Columns("FiscalPeriod").Width = 105
        End If
        DgvLookup = Nothing
    End Sub

    Private Sub cboExclusion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExclusion.DataCompleteBinding
        Dim DgvLookup As DataGridView = cboExclusion.frmLookUpDGV.dgvLookUp
        ' Hides the code column, leaving the other columns for users to choose an exclusion by.
        DgvLookup.Columns("Fin_AdvInterco_StockExclude_Code").Visible = False
        DgvLookup = Nothing
    End Sub

    Private Sub cboOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExportOption.DataCompleteBinding
        ' Reaches the grid through the sender instead of the named control.
        Dim cboLookup As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        Dim DgvLookup As DataGridView = cboLookup.dgvLookUp ' THE SOURCE OF lookup wording and include field
        DgvLookup.Columns("ParameterID").Visible = False
        DgvLookup.Columns("RowNo").Visible = False
        DgvLookup = Nothing
    End Sub

#Region "ToolBar Function"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Disabling the form blocks further clicks and edits while the export runs on this thread.
        ' The background thread started below runs BackgroundProcessBar alongside it.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim dwnthread As System.Threading.Thread = Nothing
        dwnthread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        dwnthread.Priority = System.Threading.ThreadPriority.Highest
        dwnthread.IsBackground = True
        dwnthread.Start()
        Try
            With pclsTrxAdvIntercoStockSubGroupExport
                ' Each step gates the next. A failed security check, failed validation or a False
                ' folder check stops the run before the export, and no success message appears
                ' unless the export returns True.
                If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_Validate(objError, cboPeriod, txtDefaultLoc, chkDefaultName, txtFileName, cboExclusion, cboExportOption) = True Then
                        If CheckFolderExists(txtDefaultLoc.Text) Then
                            If .gf_ExportTemplate(cboPeriod, txtDefaultLoc, txtFileName, chkDefaultName, cboExportOption, cboExclusion, Me.Name) Then
                                'Display successfully message
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If
                        End If
                    End If
                End If
            End With
            Application.DoEvents()
            Me.BringToFront()
            Activate()
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' Resetting a pending abort stops the runtime from re-raising ThreadAbortException at
            ' the end of this Catch, so the restore steps and the error handler below still run.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)

        Finally
            ' Runs on both success and failure, so the cursor, the loading indicator and the
            ' enabled state are restored either way.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try
    End Sub

#End Region

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Only a confirmed, non-empty selection replaces the location. For example, choosing
        ' C:\Data gives C:\Data\Export.
        If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
            txtDefaultLoc.Text = form.SelectedPath & "\Export"
        End If
    End Sub
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = Modified.Change
    End Sub
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name checked, the file name box is cleared and locked, so validation
        ' and export see an empty name. Unchecking it lets the user type a name.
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

            ' Marking the key as handled drops it before it reaches the text box, so none of the
            ' listed character codes can be typed into the file name. Pasted text is not filtered
            ' here.
            If Asc(e.KeyChar) = 34 _
                Or Asc(e.KeyChar) = 58 _
                Or Asc(e.KeyChar) = 63 _
                Or Asc(e.KeyChar) = 124 _
                Or Asc(e.KeyChar) = 92 _
                Or Asc(e.KeyChar) = 47 _
                Or Asc(e.KeyChar) = 62 _
                Or Asc(e.KeyChar) = 46 _
                Or Asc(e.KeyChar) = 39 _
                Or Asc(e.KeyChar) = 60 _
                Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkExclusion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExclusion.CheckedChanged
        If chkExclusion.Checked = True Then
            lblExclusion.Visible = True
            cboExclusion.Visible = True
        Else
            chkExclusionDetail()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the text as well as hiding the lookup means a previously chosen exclusion is not
    ''' passed to validation or export once the box is unchecked.
    ''' </summary>
    Private Sub chkExclusionDetail()
        lblExclusion.Visible = False
        cboExclusion.Text = ""
        cboExclusion.Visible = False
    End Sub

End Class
