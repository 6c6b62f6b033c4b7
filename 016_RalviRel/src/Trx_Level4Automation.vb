' A Windows form that loads an Excel sheet into the grid dgExcel and then either processes its
' rows or exports them to a chosen folder, with the work handed to the shared helper
' pclsTrxLevel4Automation. Each action is first checked by gf_Validate, which is given a mode
' string of "Load", "Process" or "Export". Load and Process start a background thread running
' BackgroundProcessBar, do their work on the UI thread, and end by restoring the cursor and
' turning off SplashFrom.LoadingCircle1. The entity filter and the two check boxes decide which
' rows are visible, using the Tag of column 5 and the Status text.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class Trx_Level4Automation

    ''' <summary>
    ''' One helper instance serves every handler, so the grid and filter setup it does during Load
    ''' is what the later Load, Process and Export calls work with.
    ''' </summary>
    Dim pclsTrxLevel4Automation As New clsTrxLevel4Automation
    ''' <summary>
    ''' This flag is 0 while Load sets the interval combo's first index and 1 afterwards. It keeps
    ''' that initial selection from starting a reload.
    ''' </summary>
    Private cboFirstTime As Integer

#Region "Form load events & Init neccessary functions"

    Private Sub Trx_Level4Automation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FilterIndex 1 selects the first filter, the .xls entry. RestoreDirectory puts the
        ' working directory back after the dialog closes.
        OpenFileDialog.InitialDirectory = Application.StartupPath
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True

        ' The grid and the entity filter are initialised before the radio button is set, so the
        ' grid exists before any handler that depends on it can run.
        Call pclsTrxLevel4Automation.gf_IntializeFromatExcelForm(dgExcel, cboFilterEntity)
        Call pclsTrxLevel4Automation.Datatable()

        ' Checking this raises rdnImport_CheckedChanged, which shows the import controls and hides
        ' the export ones.
        rdnImport.Checked = True

        ' If the flag were left at 1, setting SelectedIndex could fire
        ' cboAccCodeInterval_SelectedIndexChanged and call BtnLoad_Click before any file had been
        ' chosen.
        cboFirstTime = 0
        cboAccCodeInterval.SelectedIndex = 0
        cboFirstTime = 1
    End Sub

    Private Sub btnBrowseImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseImport.Click
        ErrorProvider.Clear()
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub btnBrowseExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExport.Click
        ErrorProvider.Clear()
        ' A path is taken only when the user confirms a non-empty one. Otherwise the previous
        ' export location stays.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub BtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        ErrorProvider.Clear()
        Dim th1 As Threading.Thread = Nothing
        ' The spinner thread is never joined or stopped here. The handler instead signals the end
        ' of work by setting SplashFrom.LoadingCircle1.Active to False.
        th1 = New Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            ' The grid is cleared before the filters are reset, so any CheckedChanged handlers
            ' raised by the next two lines loop over zero rows.
            dgExcel.Rows.Clear()
            chkShowAll.Checked = True
            chkShowE.Checked = False
            Me.Cursor = Cursors.WaitCursor
            th1.Priority = Threading.ThreadPriority.Highest
            th1.IsBackground = True
            th1.Start()

            ' The import-existing path skips gf_Validate, so no file location has to be entered.
            If chkImportExsiting.Checked Then
                Call pclsTrxLevel4Automation.gf_LoadImportExist(ErrorProvider, dgExcel)
            Else
                If pclsTrxLevel4Automation.gf_Validate(ErrorProvider, txtImportLocation, cboFilterEntity, dgExcel, txtL4Range, txtExportLocation, "Load") = True Then
                    ' When gf_Load returns False, the handler leaves early after the same cursor
                    ' and spinner reset as the normal path. Every exit has to repeat that reset,
                    ' or the wait cursor and spinner stay on.
                    If pclsTrxLevel4Automation.gf_Load(txtImportLocation, dgExcel, cboAccCodeInterval) = False Then
                        Me.Cursor = Cursors.Default
                        ' DoEvents lets the pending repaint for the cursor change run before the
                        ' spinner is switched off.
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Exit Sub
                    End If
                End If
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            ' On an exception the same reset runs before gf_ErrorHandler reports it, so a failure
            ' never leaves the form stuck in its busy state.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            ErrorProvider.Clear()
            Dim th1 As Threading.Thread = Nothing
            th1 = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            th1.Priority = Threading.ThreadPriority.Highest
            th1.IsBackground = True
            th1.Start()

            ' The mode follows the checked radio button. If neither is checked, nothing is
            ' processed, but the thread still starts and the cleanup still runs.
            If rdnImport.Checked Then
                If pclsTrxLevel4Automation.gf_Validate(ErrorProvider, txtImportLocation, cboFilterEntity, dgExcel, txtL4Range, txtExportLocation, "Process") = True Then
                    Call pclsTrxLevel4Automation.gf_ProcessL4(dgExcel, chkOverWrite)
                End If
            ElseIf rdnExport.Checked Then
                If pclsTrxLevel4Automation.gf_Validate(ErrorProvider, txtImportLocation, cboFilterEntity, dgExcel, txtL4Range, txtExportLocation, "Export") = True Then
                    ' Export runs only when both validation and CheckFolderExists accept the
                    ' folder text.
                    If pclsTrxLevel4Automation.CheckFolderExists(txtExportLocation.Text) Then
                        Call pclsTrxLevel4Automation.gf_ExportToExcel(dgExcel, txtExportLocation)
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Only this error path checks SplashFrom for Nothing before turning off its spinner.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Showing the import controls here, and the export controls in the handler below, keeps
    ''' exactly one location box and one browse button visible at a time.
    ''' </summary>
    Private Sub rdnImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnImport.CheckedChanged
        If rdnImport.Checked Then
            txtImportLocation.Visible = True
            txtExportLocation.Visible = False
            btnBrowseImport.Visible = True
            btnBrowseExport.Visible = False
            BtnLoad.Visible = True
            Me.Refresh()
        End If
    End Sub

    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        If rdnExport.Checked Then
            txtExportLocation.Visible = True
            txtImportLocation.Visible = False
            btnBrowseImport.Visible = False
            btnBrowseExport.Visible = True
            BtnLoad.Visible = False
            Me.Refresh()
        End If
    End Sub

    Private Sub cboAccCodeInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAccCodeInterval.SelectedIndexChanged
        ' Once initialisation is over, each new interval reruns BtnLoad_Click in full. That clears
        ' the grid, resets both filters and validates again.
        If cboFirstTime = 1 Then
            Call BtnLoad_Click(sender, e)
        End If
    End Sub

#End Region

    Private Sub dgExcel_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgExcel.CellBeginEdit
        Try
            ' The first selected cell decides which lookup is prepared, not the indices in e. With
            ' no selection the edit is cancelled.
            If dgExcel.SelectedCells.Count > 0 Then
                Call pclsTrxLevel4Automation.gf_DatagridLookupColumn(dgExcel, dgExcel.SelectedCells(0).ColumnIndex, dgExcel.SelectedCells(0).RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgExcel_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgExcel.CellEndEdit
        If dgExcel.SelectedCells.Count > 0 Then
            ' The old error text is removed from the first selected cell before
            ' gf_GetChartOfAccDescJournal runs again for the edited column.
            dgExcel.SelectedCells(0).ErrorText = ""
            Call pclsTrxLevel4Automation.gf_GetChartOfAccDescJournal(dgExcel, e.ColumnIndex)
        End If
    End Sub

    Private Sub dgExcel_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgExcel.CellLeave
        ' Leaving a cell runs the same refresh as ending an edit, so the description also updates
        ' when the user tabs away without typing.
        Call dgExcel_CellEndEdit(sender, e)
    End Sub

    Private Sub cboFilterEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterEntity.DataCompleteBinding
        With Me.cboFilterEntity.frmLookUpDGV.dgvLookUp
            ' Only the Description column stays visible in the lookup, under the header "Entity".
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFilterEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.TextChanged
        ' Changing the entity reapplies visibility with the current check box states.
        Call chkShowAll_CheckedChanged(sender, e)
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' With show-all off, rows whose column-5 Tag differs from
        ' cboFilterEntity.Text("Fin_Entity_Main_Code") are hidden. Rows with a Nothing Tag keep
        ' whatever visibility they had.
        If chkShowAll.Checked = False Then
            If dgExcel.RowCount > 0 Then
                For i As Integer = 0 To dgExcel.RowCount - 1
                    If Not dgExcel.Rows(i).Cells(5).Tag = Nothing Then
                        If Not dgExcel.Rows(i).Cells(5).Tag = cboFilterEntity.Text("Fin_Entity_Main_Code") Then
                            dgExcel.Rows(i).Visible = False
                        ElseIf chkShowE.Checked Then
                            If dgExcel.Rows(i).Cells("Status").Value <> "Save Completed" And dgExcel.Rows(i).Cells("Status").Value <> "Export Completed" _
                            And dgExcel.Rows(i).Cells("Status").Value <> "Process Completed" And dgExcel.Rows(i).Cells("Status").Value <> "" Then
                                dgExcel.Rows(i).Visible = True
                            Else
                                dgExcel.Rows(i).Visible = False
                            End If
                        Else
                            dgExcel.Rows(i).Visible = True

                        End If
                    End If
                Next
            End If
        Else
            If dgExcel.RowCount > 0 Then
                ' With show-all on, the entity is ignored and only the errors-only rule applies.
                For i As Integer = 0 To dgExcel.RowCount - 1
                    If chkShowE.Checked Then
                        If dgExcel.Rows(i).Cells("Status").Value <> "Save Completed" And dgExcel.Rows(i).Cells("Status").Value <> "Export Completed" _
                                    And dgExcel.Rows(i).Cells("Status").Value <> "Process Completed" And dgExcel.Rows(i).Cells("Status").Value <> "" Then
                            dgExcel.Rows(i).Visible = True
                        Else
                            dgExcel.Rows(i).Visible = False
                        End If
                    Else
                        dgExcel.Rows(i).Visible = True
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub chkShowE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowE.CheckedChanged
        ' This reverses the order of checks in chkShowAll_CheckedChanged: Status first, then the
        ' entity filter. A row whose Status is completed or empty is hidden whatever its entity.
        If chkShowE.Checked Then
            If dgExcel.RowCount > 0 Then
                For i As Integer = 0 To dgExcel.RowCount - 1
                    If dgExcel.Rows(i).Cells("Status").Value <> "Save Completed" And dgExcel.Rows(i).Cells("Status").Value <> "Export Completed" _
                                    And dgExcel.Rows(i).Cells("Status").Value <> "Process Completed" And dgExcel.Rows(i).Cells("Status").Value <> "" Then
                        If chkShowAll.Checked = False Then
                            If Not dgExcel.Rows(i).Cells(5).Tag = Nothing Then
                                If dgExcel.Rows(i).Cells(5).Tag <> cboFilterEntity.Text("Fin_Entity_Main_Code") Then
                                    dgExcel.Rows(i).Visible = False
                                Else
                                    dgExcel.Rows(i).Visible = True
                                End If
                            End If
                        Else
                            dgExcel.Rows(i).Visible = True
                        End If
                    Else
                        dgExcel.Rows(i).Visible = False
                    End If
                Next
            End If
        Else
            ' Turning errors-only off hands the decision to chkShowAll_CheckedChanged, which shows
            ' rows again according to the entity filter.
            Call chkShowAll_CheckedChanged(sender, e)
        End If
    End Sub
End Class
