' Exports an Edit COA Mapping comparison report for each checked grid row into a chosen folder.
' Period setup, grid filling, validation and the per-row export are all handled by the
' clsRptEditCOAMappingBatch helper held in a field. On load the form builds the period picker and
' grid, then closes itself if the user group may not view it. Changing the period rebuilds the
' grid. Process clears every row's status, validates the inputs and exports each checked row while
' a background thread runs BackgroundProcessBar, writing progress and a coloured status into the
' row. The two check boxes decide which rows are selected and which stay visible.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended

Public Class Rpt_Edit_COAMapping_Batch

    ''' <summary>
    ''' One helper instance is shared by every handler; its pgTransactionYearType also decides which
    ''' lookup columns show when the period list binds.
    ''' </summary>
    Private pclsRptEditCOAMappingBatch As New clsRptEditCOAMappingBatch
    ''' <summary>
    ''' Holds the marks set by gf_Validate; it is cleared when the period or the folder text
    ''' changes, so stale marks never outlive their input.
    ''' </summary>
    Dim objError As New ErrorProvider

    Private Sub Rpt_Edit_COAMapping_Batch_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        tabInfomation.TabPages.Remove(tabpSummary)
        dgvDetails.Visible = True

        Dim blnAllow As Boolean

        With pclsRptEditCOAMappingBatch
            .gf_IntializeForm(cboPeriod, lblPeriod)
            .gf_dgvInitialize(dgvDetails, cboPeriod)
        End With

        ChkAll.Checked = True
        chkHideNetVar.Checked = True
        chkHideVar.Checked = False

        ' The permission check runs after the controls are set up, and a refused user sees the
        ' form closed straight from Load.
        blnAllow = gf_ValidateAllowViewForm("COAMappingRpt", UserGroupId, False)

        If blnAllow = False Then
            Me.Close()
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        'BringToFront current form
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        ' The thread is started before the long loop, and the form is disabled meanwhile; both the
        ' Catch and Finally blocks re-enable it.
        Dim thrSplash As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        thrSplash.Priority = System.Threading.ThreadPriority.Highest
        thrSplash.IsBackground = True

        Me.Cursor = Cursors.WaitCursor

        thrSplash.Start()

        Try

            ' Every row is reset first, so results from an earlier run never sit next to rows of
            ' the current run.
            For Idx As Integer = 0 To dgvDetails.RowCount - 1
                dgvDetails.Rows(Idx).Cells(1).ErrorText = ""
                dgvDetails.Rows(Idx).Cells("Status").Value = ""
                dgvDetails.Rows(Idx).Cells("Progress").Value = 0
                dgvDetails.Rows(Idx).Cells("Status").Style.BackColor = Color.White
            Next

            ' The handler is also called directly, because setting Checked to False raises
            ' CheckedChanged only when the value changes; this way unselected rows are hidden even
            ' if the box was already clear.
            ChkAll.Checked = False
            Call chkAll_CheckedChanged(Nothing, Nothing)

            ' Remembers the user's scroll position, which is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            With pclsRptEditCOAMappingBatch

                If .gf_Validate(objError, dgvDetails, cboPeriod, txtImportLocation) = True Then

                    For intRow As Integer = 0 To dgvDetails.Rows.Count - 1

                        If CBool(dgvDetails.Rows(intRow).Cells("Select").Value) = True Then

                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRow) ' for auto changed scroll 
                            ' The export runs on the UI thread, so DoEvents lets the grid repaint
                            ' the scroll and status between rows.
                            System.Windows.Forms.Application.DoEvents()

                            Dim strMsg As String
                            strMsg = ""

                            dgvDetails.Rows(intRow).Cells("Progress").Value = 0
                            dgvDetails.Rows(intRow).Cells("Status").Value = "Export Edit COA Mapping Comparison Report"
                            dgvDetails.Rows(intRow).Cells("Progress").Value = 25

                            dgvDetails.Rows(intRow).Cells("Progress").Value = 50

                            ' strMsg is passed in so the helper can return a failure reason; a
                            ' True result means the row's file was written.
                            If .gf_ExportVarRpt(dgvDetails, cboPeriod, txtImportLocation.Text, intRow, chkAllowReimport, Me.Name, strMsg, chkHideNetVar, chkHideVar) = True Then

                                dgvDetails.Rows(intRow).Cells("FileName").ErrorText = ""
                                dgvDetails.Rows(intRow).Cells("Status").Value = "Export completed"
                                ' Progress was set to 50 just above, so adding 50 gives 100 for a
                                ' finished row.
                                dgvDetails.Rows(intRow).Cells("Progress").Value = dgvDetails.Rows(intRow).Cells("Progress").Value + 50
                                dgvDetails.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

                            Else

                                ' If the helper gave no reason, the open-file message is shown by
                                ' default.
                                If strMsg = "" Then
                                    strMsg = "Export template excel file failed - File is opened. Please close it."
                                End If

                                dgvDetails.Rows(intRow).Cells("Status").Value = strMsg
                                dgvDetails.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                            End If

                        End If

                    Next

                End If

            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

        Catch exp As System.Threading.ThreadAbortException

            ' ResetAbort stops the abort from being rethrown, so the cleanup below runs and
            ' Finally then repeats it.
            System.Threading.Thread.ResetAbort()

            System.Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default

            System.Windows.Forms.Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' "Year", "Quarter" and any other type each bind a different column set, so only the
            ' columns of that shape are touched.
            If pclsRptEditCOAMappingBatch.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsRptEditCOAMappingBatch.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboPeriod_TextChanged(sender As Object, e As EventArgs) Handles cboPeriod.TextChanged
        With pclsRptEditCOAMappingBatch
            objError.Clear()
            ' A new period resets the filters and rebuilds the grid, dropping any earlier
            ' selection and status.
            ChkAll.Checked = True
            chkShowAll.Checked = False
            .gf_dgvInitialize(dgvDetails, cboPeriod)
        End With
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        ' The dialog is pre-seeded only with a folder that still exists.
        If IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If

        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If

    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim intRow As Integer = 0
        Try
            For intRow = 0 To dgvDetails.Rows.Count - 1
                ' Every row gets the same Select value. ChkAll is then set to match, which runs
                ' its own handler: when checked, all rows show; when cleared, nothing is selected,
                ' so no row is hidden.
                dgvDetails.Rows(intRow).Cells("Select").Value = chkShowAll.Checked
            Next

            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim intRowIndex As Integer
            Dim blnSelected As Boolean

            ' An empty grid has nothing to show or hide.
            If dgvDetails.Rows.Count <= 0 Then Exit Sub

            If ChkAll.Checked = True Then
                For intRowIndex = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intRowIndex).Visible = True
                Next

            Else
                ' A DataGridView cannot hide the row that holds the current cell, so the current
                ' cell is cleared before any row is hidden.
                dgvDetails.CurrentCell = Nothing
                For intRowIndex = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intRowIndex).Cells("Select").Value = True Then
                        blnSelected = True
                        Exit For
                    End If
                Next

                ' When no row is selected, every row stays visible rather than leaving an empty
                ' grid; for example, with 5 rows and none checked, all 5 remain.
                If blnSelected = True Then
                    For intRowIndex = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intRowIndex).Cells("Select").Value = False Then
                            dgvDetails.Rows(intRowIndex).Visible = False
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Editing the folder clears the validation marks set by an earlier Process.
    ''' </summary>
    Private Sub control_TextChanged(sender As Object, e As EventArgs) Handles txtImportLocation.TextChanged
        objError.Clear()
    End Sub

End Class
