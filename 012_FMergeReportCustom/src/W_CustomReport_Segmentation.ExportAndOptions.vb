' Handles grid selection, Excel export and import, and the preview-refreshing options for the
' segmentation custom report form. Export and import each start a thread that shows the shared
' splash form and check the CustSegmentRptSetup permission. They then run the dialog-driven work
' and finish by restoring the cursor and stopping the splash animation, in the error path as well.
' Export stores the chosen name in the stringName field, which gs_ExportDetail reads, so that
' field must be set before the call.
Imports FMergeBusiness

Partial Public Class W_CustomReport_Segmentation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the code, the name and the Fin_CustomReport value (into the code box's Tag) from each
    ''' row whose Select cell is True. Rows are scanned in order, so when several are ticked the
    ''' last one wins, and when none are ticked the boxes are left unchanged.
    ''' </summary>
    Private Sub dgListReport_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellEndEdit
        Try
            For intRow As Integer = 0 To dgListReport.RowCount - 1
                If dgListReport.Rows(intRow).Cells("Select").Value = True Then
                    txtReportCode.Text = dgListReport.Rows(intRow).Cells("Custom_Rpt_Code").Value
                    txtReportCode.Tag = dgListReport.Rows(intRow).Cells("Fin_CustomReport").Value
                    txtReportName.Text = dgListReport.Rows(intRow).Cells("Custom_Rpt_Name").Value
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Any value change clears the description error text on every row, not just the edited one.
    ''' </summary>
    Private Sub dgListReport_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellValueChanged
        Try
            For i As Integer = 0 To dgListReport.RowCount - 1
                dgListReport.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub ImgBtnExport_Click(ByVal sender As System.Object) Handles ImgBtnExport.Click
        Try
            Dim DC As System.Windows.Forms.DialogResult
            Dim strPath As String
            ' The splash runs as a modal dialog on its own thread so it keeps animating while this
            ' handler occupies the UI thread; because it is a background thread, it does not keep
            ' the process alive.
            Dim backgroundWorker1 As New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            backgroundWorker1.Priority = System.Threading.ThreadPriority.Highest
            backgroundWorker1.IsBackground = True
            'start process bar 
            backgroundWorker1.Start()
            'end
            If pclsWCustomReport.gf_ValidateBatchProcessUserSecurities("CustSegmentRptSetup") = True Then
                ' A cancelled dialog or an empty selection stops here.
                If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
                    strPath = FolderBrowserDialog.SelectedPath
                    ' With a folder chosen, the user must still confirm with OK and then give a
                    ' non-empty name that passes gf_ValidateExportFileName.
                    DC = gclsError.gf_ErrorHandler("Do you want to export?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)
                    If DC = Windows.Forms.DialogResult.OK Then

                        stringName = InputBox("Please enter desired file name", "save As")
                        If stringName <> "" Then
                            If clsExtended.gf_ValidateExportFileName(stringName) = True Then
                                If clsExtended.CheckFolderExists(strPath) Then
                                    ' The check uses folder\name.xls, so for folder C:\Out and
                                    ' name Seg it looks for C:\Out\Seg.xls. An existing file is
                                    ' replaced only after the OverWriteExcel prompt returns Yes.
                                    If System.IO.File.Exists(strPath & "\" & stringName & ".xls") Then
                                        DC = gclsError.gf_DialogResult("OverWriteExcel")
                                        If DC = Windows.Forms.DialogResult.Yes = True Then
                                            gs_ExportDetail(strPath)
                                        Else
                                            gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                        End If
                                    Else
                                        gs_ExportDetail(strPath)
                                    End If
                                End If

                            Else
                                gclsError.gf_ErrorHandler("ExportFileNameErr", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            End If
                        Else
                            gclsError.gf_ErrorHandler("Export fail, Please enter the file name", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        End If
                    End If
                End If
            End If
            ' This cleanup also runs after a failed permission check or a cancelled dialog;
            ' DoEvents lets pending messages process before the splash animation is switched off.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Exit Sub
        End Try
    End Sub
    Private Sub gs_ExportDetail(ByRef sExportPath As String)
        ' Exports dgFormula with dtblExtra under the Segment type, naming the file from the
        ' stringName field set by the export click.
        pclsWCustomReport.gf_ExportToExcel(dgFormula, True, sExportPath, "Segment", stringName, dtblExtra)
    End Sub
    Private Sub ImgBtnImport_Click(ByVal sender As System.Object) Handles ImgBtnImport.Click
        Try
            Dim strPath As String
            Dim backgroundWorker1 As New System.Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            backgroundWorker1.Priority = System.Threading.ThreadPriority.Highest
            backgroundWorker1.IsBackground = True
            'start process bar 
            backgroundWorker1.Start()
            'end
            If pclsWCustomReport.gf_ValidateBatchProcessUserSecurities("CustSegmentRptSetup") = True Then
                If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    strPath = OpenFileDialog.FileName
                    ' Fills dgFormula and dtblExtra from the chosen workbook; a cancelled dialog
                    ' skips the import but still reaches the cleanup below.
                    pclsWCustomReport.gf_ImportFromExcel(dgFormula, strPath, "Segment", dtblExtra)
                End If
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Exit Sub
        End Try
    End Sub

    Private Sub chkRemoveZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveZero.CheckedChanged
        Try
            ' Rebuilds the preview with the new zero-removal setting, passing null arguments
            ' because the handler is called directly.
            WizardPreview_ShowFromNext(Nothing, Nothing)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub rdFilterOption_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAssets.CheckedChanged, rdLocation.CheckedChanged, rdIndustries.CheckedChanged
        Try
            ' All three filter buttons share this handler. Switching raises CheckedChanged on both
            ' the cleared and the newly set button, so the preview may be rebuilt twice.
            WizardPreview_ShowFromNext(Nothing, Nothing)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub chkCapitalExpenditure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCapitalExpenditure.CheckedChanged
        With dgCapitalExpenditure
            ' Sets every row's Select cell to the checkbox state; an empty grid is skipped.
            If .Rows.Count > 0 Then
                For i As Integer = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").Value = chkCapitalExpenditure.Checked
                Next
            End If
        End With
    End Sub

End Class
