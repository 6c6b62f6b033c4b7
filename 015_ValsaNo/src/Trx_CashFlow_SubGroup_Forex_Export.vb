' Exports a cash flow subgroup forex template to a folder the user picks, for a chosen group and
' period. Load fills the group and period lookups through the business class, sets the default
' export folder and options, and closes the form if the user may not view it. The Process button
' runs security, input, folder and export checks in order while a background thread runs
' alongside. The browse, default-name and file-name controls shape the target path and file name
' passed to the export.
Imports FMergeBusiness

Public Class Trx_CashFlow_SubGroup_Forex_Export

    Private pclsTrxCashFlowSubGroupForexExport As New clsTrxCashFlowSubGroupForexExport
    Private objError As New ErrorProvider
    Private form As New FolderBrowserDialog

    ''' <summary>
    ''' Holds a Modified value as Object, set to Yes whenever the location text or default-name
    ''' option changes.
    ''' </summary>
    Private mblnDirty As Object = Modified.No

    Private Sub Trx_CashFlow_SubGroup_Forex_Export_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tabInfomation.TabPages.Remove(tabpSummary)

        Call pclsTrxCashFlowSubGroupForexExport.gf_IntializeForm(cboGroup, cboPeriod, lblPeriod)

        'Display Default Directory & Default Name
        chkDefaultName.Checked = True
        ' The default target is an Export subfolder under the application's startup folder.
        txtDefaultLoc.Text = Application.StartupPath & "\Export"
        lblLocation.Text = "Export location"
        chkWithRecord.Checked = True
        ' Setting the checkbox and location text above can raise their change handlers, which mark
        ' the form dirty, so the flag is reset here after the defaults are in place.
        mblnDirty = Modified.No

        'checking security when user access the form
        Dim strBatchProcessFormName = "ImpExpCFTemplate"
        ' With False passed, a user without view rights gets the form closed right after it loads.
        If gf_ValidateAllowViewForm(strBatchProcessFormName, UserGroupId, False) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With cboPeriod.frmLookUpDGV.dgvLookUp

            ' Column layout follows the transaction year type: "Year" shows the fiscal year,
            ' "Quarter" relabels the quarter code, and any other value shows the fiscal period.
            If pclsTrxCashFlowSubGroupForexExport.pgCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCashFlowSubGroupForexExport.pgCashFlowTransactionYearType = "Quarter" Then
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

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Handle when click process button
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim thThread As Threading.Thread, mblnValidate As Boolean, mblnFolder As Boolean

        ' BackgroundProcessBar runs on its own thread; IsBackground lets the process exit without
        ' waiting for it.
        thThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thThread.Priority = Threading.ThreadPriority.Highest
        thThread.IsBackground = True
        thThread.Start()

        Try

            With pclsTrxCashFlowSubGroupForexExport

                ' Each step runs only if the one before passes: batch security, then field
                ' validation with errors shown on objError, then the folder check, then the
                ' export. The success message appears only when the export returns True.
                If .gf_ValidateBatchProcessUserSecurities = True Then

                    mblnValidate = .gf_Validate(objError, cboPeriod, txtDefaultLoc, cboGroup, chkDefaultName, txtFileName)

                    If mblnValidate = True Then

                        mblnFolder = CheckFolderExists(txtDefaultLoc.Text)
                        If mblnFolder = True Then

                            If .gf_ExportTemplate(cboPeriod, cboGroup, txtDefaultLoc, txtFileName, chkDefaultName, chkWithRecord, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If

                        End If

                    End If
                End If

            End With


            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception

            'Added in v3.1.14
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                ' If this thread has a pending abort, ResetAbort cancels it so the rest of the
                ' handler can restore the form and report the error.
                System.Threading.Thread.ResetAbort()
            End If
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Runs on success and failure alike, so the cursor, the loading circle and the enabled
            ' state always end up restored.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The selected path must be non-empty. Choosing C:\Data sets the location to
        ' C:\Data\Export.
        If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
            'Change to selected Path
            txtDefaultLoc.Text = form.SelectedPath & "\Export"
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' With the default name on, the custom file name is cleared and locked, so only one naming
        ' source reaches the export.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White
        End If
        mblnDirty = clsData.Modified.Yes
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try

            ' Blocks typing of " : ? | \ / > . ' < and *, which keeps path and extension
            ' characters out of the custom file name. Other keys, backspace included, pass
            ' through.
            If Asc(e.KeyChar) = 34 Or _
                Asc(e.KeyChar) = 58 Or _
                Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or _
                Asc(e.KeyChar) = 92 Or _
                Asc(e.KeyChar) = 47 Or _
                Asc(e.KeyChar) = 62 Or _
                Asc(e.KeyChar) = 46 Or _
                Asc(e.KeyChar) = 39 Or _
                Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
