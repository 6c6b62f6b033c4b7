' Handles the grid, preview, finish and Excel work of the custom report list wizard. The preview
' rebuilds the chosen report into rptPreview from the key held in txtReportCode.Tag. The formula
' grid dgFormula and the table dtblExtra are kept in step: each grid row's No column is the
' RangeRow key of its extra range lines, and the add, remove and edit handlers renumber, shift or
' delete those lines. The Edit button opens a detail form that works on the same dtblExtra table.
' Export and import pass both the grid and that table to pclsWCustomReport, after the rights check
' for the form's code.
Imports FMergeBusiness

''' <summary>
''' The list wizard's grid, preview, finish and Excel handlers. They follow the segment report
''' wizard, with the report type chosen in cboReportType (PL, BS, BR or BBS) in place of "Segment"
''' and the rights code of the form (CustomRptSetup, or BudgetRptSetup for the budget form).
''' </summary>
Partial Public Class W_CustomReport_List

    ''' <summary>
    ''' Any form name other than W_CustomReport_List gets the budget rights code; export and import
    ''' both check rights with this code.
    ''' </summary>
    Private Function pf_FormCode() As String
        If Me.Name = "W_CustomReport_List" Then Return "CustomRptSetup"
        Return "BudgetRptSetup"
    End Function

    Private Sub WizardPreview_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPreview.ShowFromNext
        Try
            Me.Cursor = Cursors.WaitCursor
            rptPreview.Visible = False
            ' These controls are never placed on the form. They only fill the parameters that the
            ' report routines expect, as on the segment report wizard.
            Dim dtlPeriod, dtlGroup, dtlEntity, dtlLevel, dtlView, dtlPlan As New DrateTix.FMerge_LookUp
            Dim lbl As New Label
            Dim chkbox As New CheckBox
            Dim rdbutton As New RadioButton

            ' When the check on the report key returns zero or less, no report is built and the
            ' viewer is shown as it stands.
            If clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0 Then
                pclsProfitLoss.gf_IntializeForm(dtlPeriod, dtlGroup, dtlEntity, chkRemoveZero, chkbox, dtlLevel, lbl)
                pclsProfitLoss.gf_IntializeForm(dtlLevel)
                pclsEntity.DefaultGroup(dtlEntity)
                pclsBudgetBS.gf_IntializeCboView(dtlView)

                ' Any type code other than the four listed builds nothing.
                Select Case cboReportType.Text("ParameterID")
                    Case "PL"
                        ' The one unplaced check box fills every check box parameter, so all of
                        ' them receive a new CheckBox's unchecked state.
                        pclsProfitLoss.gf_ProcessReport(Nothing, Nothing, dtlPeriod, dtlGroup, dtlEntity, chkRemoveZero, chkbox, dtlLevel, rdbutton, txtReportCode.Tag, chkbox, rptPreview)
                    Case "BS"
                        pclsBalanceSheet.gf_ProcessReport(Nothing, Nothing, dtlPeriod, dtlGroup, dtlEntity, chkRemoveZero, chkbox, dtlLevel, txtReportCode.Tag, chkbox, rptPreview)
                    Case "BR"
                        pclsBudgetReport.gf_ProcessReport(Nothing, Nothing, dtlPeriod, dtlGroup, dtlEntity, chkRemoveZero, chkbox, dtlLevel, rdbutton, txtReportCode.Tag, _
                                                          chkbox, chkbox, chkbox, dtlGroup, chkbox, dtlView, chkbox, rptPreview)
                    Case "BBS"
                        pclsBudgetBS.gf_ProcessReport(Nothing, Nothing, dtlPeriod, dtlGroup, dtlEntity, chkRemoveZero, chkbox, dtlLevel, txtReportCode.Tag, _
                                                      chkbox, chkbox, chkbox, dtlPlan, rdbutton, dtlGroup, chkbox, chkbox, dtlView, rptPreview)
                End Select
            End If
        Catch ex As Exception

        Finally
            ' This runs whether or not the build threw, so the viewer never stays hidden and the
            ' wait cursor is always cleared.
            rptPreview.Visible = True
            rptPreview.Focus()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub WizardFinish_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFinish.CloseFromNext
        ' The form closes as soon as the Finish page's close event is raised, before the wizard
        ' acts on the result.
        Me.Close()
    End Sub

    Private Sub chkRemoveZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveZero.CheckedChanged
        ' Ticking Remove Zero rebuilds the preview by calling the show handler directly; that
        ' handler never reads its arguments.
        WizardPreview_ShowFromNext(Nothing, Nothing)
    End Sub

    Private Sub dgFormula_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellClick
        Try
            ' Column 10 is the Edit button, enabled only on Custom and CustomII rows.
            If e.ColumnIndex <> 10 Then Exit Sub
            Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
            ' The cell is found by the column name Edit, so column index 10 and the Edit column
            ' must be the same column.
            btnCell = CType(dgFormula.Item("Edit", e.RowIndex), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
            If btnCell.Enabled = True And btnCell.Value = "Edit" Then
                ' A new detail form is made on each click; the previous instance is not closed
                ' here, only its reference is replaced.
                objCustomReportDetail = New Trx_CustomReport_Detail
                objCustomReportDetail.strType = cboReportType.Text("ParameterID")
                objCustomReportDetail.StartPosition = Windows.Forms.FormStartPosition.Manual
                ' Places the detail form so that its right edge meets the pointer and its top is
                ' level with it.
                objCustomReportDetail.Location = New System.Drawing.Point(Windows.Forms.Control.MousePosition.X - objCustomReportDetail.Width, Windows.Forms.Control.MousePosition.Y)
                ' A Tag that is not numeric, such as the "" set by the load routine, is passed on
                ' as 0.
                If Not IsNumeric(txtReportCode.Tag) Then
                    txtReportCode.Tag = 0
                End If
                pclsWCustomReport.gf_IntializeForm(objCustomReportDetail.dgCustomDetailExtra, txtReportCode.Tag)
                ' No is always the 1-based row position, so the row at index 2 selects the lines
                ' whose RangeRow is 3, sorted by Line.
                Dim rowArr() As Data.DataRow = dtblExtra.Select("RangeRow = '" & dgFormula.Rows(e.RowIndex).Cells("No").Value & "'", "Line")
                If rowArr.Length > 0 Then
                    ' Lines are written from index 0, so they line up with the new rows only when
                    ' the grid initialisation leaves no rows behind.
                    objCustomReportDetail.dgCustomDetailExtra.Rows.Add(rowArr.Length)
                    For i As Integer = 0 To rowArr.Length - 1
                        objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("No").Value = rowArr(i).Item("Line")
                        objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("RangeFrom").Value = rowArr(i).Item("RangeFrom")
                        objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("RangeTo").Value = rowArr(i).Item("RangeTo")
                    Next
                End If
                ' DataTable is a reference type, so the detail form edits this same table, not a
                ' copy.
                objCustomReportDetail.dtblExtraDetail = dtblExtra
                ' FinRowRange gets the 0-based grid index, while CurrentRangeRow gets the 1-based
                ' No.
                objCustomReportDetail.FinRowRange = e.RowIndex
                objCustomReportDetail.CurrentRangeRow = dgFormula.Rows(e.RowIndex).Cells("No").Value
                objCustomReportDetail.Show()
                objCustomReportDetail.BringToFront()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgFormula_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgFormula.RowsAdded
        Try
            ' Renumbers every row and enables Edit only on Custom and CustomII rows.
            If dgFormula.ColumnCount = 1 Then Exit Sub
            ' Every row is renumbered on each add, so No always equals the row index plus one.
            For intI As Integer = 0 To dgFormula.RowCount - 1
                dgFormula.Rows(intI).Cells("No").Value = intI + 1
                dgFormula.Rows(intI).Cells("No").Style.BackColor = Color.LightSteelBlue
                dgFormula.Rows(intI).Cells("No").ReadOnly = True
                dgFormula.Rows(intI).Cells("No").Style.ForeColor = Color.White
                Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
                btnCell = CType(dgFormula.Item("Edit", intI), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                ' The RangeType cell's Tag holds the type code; any code except Custom and
                ' CustomII disables Edit.
                btnCell.Enabled = (dgFormula.Item("RangeType", intI).Tag = "Custom" Or dgFormula.Item("RangeType", intI).Tag = "CustomII")
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgFormula_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgFormula.RowsRemoved
        ' Extra range lines follow their rows: keys after the removed rows move down, and lines
        ' of the removed rows are deleted.
        pclsWCustomReport.gs_RemoveExtraRangeRows(dtblExtra, e.RowIndex, e.RowCount)
        ' The renumbering is done by calling RowsAdded directly, which never reads its arguments;
        ' the keys shifted in dtblExtra above then match the new numbers.
        Call dgFormula_RowsAdded(sender, Nothing)
    End Sub

    Private Sub dgFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgFormula.CellBeginEdit
        Try
            ' Without a selected cell, the edit is cancelled.
            If dgFormula.SelectedCells.Count > 0 Then
                Dim sCode As String = ""
                ' The From and To ranges are looked up under the code held in column 0's Tag.
                If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then sCode = CType(dgFormula.Rows(e.RowIndex).Cells(0).Tag, String)
                pclsWCustomReport.gf_DatagridLookupColumn(dgFormula, dgFormula.SelectedCells(0).ColumnIndex, cboReportType.Text("ParameterID"), sCode)
                If e.ColumnIndex = dgFormula.Columns("RangeType").Index Then
                    ' Remembers the range type held before the edit; CellEndEdit hands it to the
                    ' lookup control call.
                    sCurrentRowRangeType = CType(dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, String)
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellLeave
        ' With e as Nothing, the range-type check in CellEndEdit throws inside its Try and is
        ' skipped, so only the error-text reset and the lookup control call take effect.
        Call dgFormula_CellEndEdit(sender, Nothing)
    End Sub

    Private Sub dgFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellEndEdit
        If dgFormula.SelectedCells.Count > 0 Then
            dgFormula.SelectedCells(0).ErrorText = ""
            Try
                ' A row whose range type leaves Custom or CustomII loses its extra range lines.
                If e.ColumnIndex = dgFormula.Columns("RangeType").Index Then
                    If dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Custom" And dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "CustomII" Then
                        ' Walks backwards so that deleting a row does not shift the rows still to
                        ' be checked; rows already deleted are skipped, since reading their items
                        ' throws.
                        For i As Integer = dtblExtra.Rows.Count - 1 To 0 Step -1
                            If dtblExtra.Rows(i).RowState <> DataRowState.Deleted AndAlso dtblExtra.Rows(i).Item("RangeRow") = dgFormula.Rows(e.RowIndex).Cells("No").Value Then
                                dtblExtra.Rows(i).Delete()
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try
            ' This runs whether or not the clean-up above succeeded.
            pclsWCustomReport.gf_MainDatagridLookupControl(dgFormula, dgFormula.SelectedCells(0).ColumnIndex, sCurrentRowRangeType, False)
        End If
    End Sub

    Private Sub dgListReport_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellClick
        ' A click on the first column clears every tick, so only one report is picked at a time.
        If e.ColumnIndex = 0 Then
            ' All ticks are cleared, the clicked row's included.
            For intI As Integer = 0 To dgListReport.RowCount - 1
                dgListReport.Rows(intI).Cells("Select").Value = False
            Next
        End If
    End Sub

    Private Sub dgListReport_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellEndEdit
        Try
            ' The ticked report fills the code, key, name and type of the information page.
            For intRow As Integer = 0 To dgListReport.RowCount - 1
                If dgListReport.Rows(intRow).Cells("Select").Value = True Then
                    txtReportCode.Text = dgListReport.Rows(intRow).Cells("Custom_Rpt_Code").Value
                    txtReportCode.Tag = dgListReport.Rows(intRow).Cells("Fin_CustomReport").Value
                    txtReportName.Text = dgListReport.Rows(intRow).Cells("Custom_Rpt_Name").Value
                    cboReportType.ReturnID(dgListReport.Rows(intRow).Cells("Custom_Rpt_Type").Value, "ParameterID")
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgListReport_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellValueChanged
        Try
            For i As Integer = 0 To dgListReport.RowCount - 1
                ' Any value change clears the name errors on every row, not only on the changed
                ' one.
                dgListReport.Rows(i).Cells("Custom_Rpt_Name").ErrorText = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ImgBtnExport_Click(ByVal sender As System.Object) Handles ImgBtnExport.Click
        Try
            ' The steps run in order: rights check, folder choice, confirmation and file name.
            ' Failing any of them ends the export without writing anything.
            If pclsWCustomReport.gf_ValidateBatchProcessUserSecurities(pf_FormCode()) = False Then Exit Sub
            If FolderBrowserDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK OrElse FolderBrowserDialog.SelectedPath = "" Then Exit Sub
            If gclsError.gf_ErrorHandler("Do you want to export?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True) <> Windows.Forms.DialogResult.OK Then Exit Sub
            stringName = InputBox("Please enter desired file name", "save As")
            If stringName = "" Then
                gclsError.gf_ErrorHandler("Export fail, Please enter the file name", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            ElseIf clsExtended.gf_ValidateExportFileName(stringName) = False Then
                gclsError.gf_ErrorHandler("ExportFileNameErr", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ElseIf clsExtended.CheckFolderExists(FolderBrowserDialog.SelectedPath) Then
                ' The file is written as the chosen folder, a backslash, the entered name and
                ' .xls, so a name of Q1 gives Q1.xls in that folder.
                If System.IO.File.Exists(FolderBrowserDialog.SelectedPath & "\" & stringName & ".xls") Then
                    If gclsError.gf_DialogResult("OverWriteExcel") <> Windows.Forms.DialogResult.Yes Then
                        gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Exit Sub
                    End If
                End If
                Me.Cursor = Cursors.WaitCursor
                pclsWCustomReport.gf_ExportToExcel(dgFormula, False, FolderBrowserDialog.SelectedPath, cboReportType.Text("ParameterID"), stringName, dtblExtra)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        Finally
            ' The cursor is restored even when the export threw and the error was shown.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ImgBtnImport_Click(ByVal sender As System.Object) Handles ImgBtnImport.Click
        Try
            ' Import needs the same rights as export; cancelling the file dialog does nothing.
            If pclsWCustomReport.gf_ValidateBatchProcessUserSecurities(pf_FormCode()) = True Then
                If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor
                    pclsWCustomReport.gf_ImportFromExcel(dgFormula, OpenFileDialog.FileName, cboReportType.Text("ParameterID"), dtblExtra)
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
