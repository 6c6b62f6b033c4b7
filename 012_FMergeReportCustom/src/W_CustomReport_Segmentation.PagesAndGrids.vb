' Runs a wizard form that sets up a custom segmentation report across five pages: information,
' criteria, capital expenditure, preview and finish. Each CloseFromNext handler validates its page
' and calls WizardStep0.NextTo for the following page only when every check passes, and each
' CloseFromBack handler returns to the previous page. txtReportCode.Tag carries the report key
' into retrieval, grid setup and preview. dtblExtra holds the extra range lines for the formula
' grid, keyed by RangeRow, which matches the grid's No column. The record is saved when the
' capital expenditure page is left, so the preview runs only after a successful save.
Option Explicit On
Imports System.Resources
Imports FMergeBusiness
Imports DrateTix.FMerge_DataGridViewEntry
Imports MelbeTor
Imports DrateTix


Partial Public Class W_CustomReport_Segmentation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which puts one error on
    ''' ErrorProvider, sets IsValidating back to False and exits before NextTo is called. The order
    ''' is: code present, name present, trimmed code at most 8 characters, no space in the code, no
    ''' space at either end of the name, then the business validation of code and name.
    ''' </summary>
    Private Sub WizardInformation_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardInformation.CloseFromNext
        ErrorProvider.Clear()
        WizardInformation.IsValidating = True
        Dim sLine, sWord As String
        If txtReportCode.Text = "" Then
            ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("InvalidCode"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If
        If txtReportName.Text = "" Then
            ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("InvalidDescription"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If
        ' The length is measured after trimming, so "ABCDEFGH " counts as 8 and passes here, but
        ' it still fails the space check that follows.
        If txtReportCode.Text.Trim.Length > 8 Then
            ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("RptCode8Len"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If
        sLine = txtReportCode.Text
        If sLine.Contains(" ") Then
            ErrorProvider.SetError(txtReportCode, clsError.resourcesError.GetString("CodeWithSpace"))
            WizardInformation.IsValidating = False
            Exit Sub
        End If
        ' The two edge checks run only when the name has a non-space character, so a name made
        ' only of spaces skips them. Because the empty case was rejected earlier, both Substring
        ' calls have at least one character to read.
        If txtReportName.Text.Trim <> "" Then
            sWord = txtReportName.Text.Substring(0, 1)
            If sWord = " " Then
                ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                WizardInformation.IsValidating = False
                Exit Sub
            End If

            sWord = txtReportName.Text.Substring(txtReportName.Text.Length - 1, 1)
            If sWord = " " Then
                ErrorProvider.SetError(txtReportName, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                WizardInformation.IsValidating = False
                Exit Sub
            End If
        End If
        ' Takes the Fin_CustomReport value of the first row in dgListReport whose Select cell is
        ' True. If no row is selected, strReportsName stays empty and is passed on as it is.
        Dim strReportsName As String = ""
        Dim intI As Integer
        For intI = 0 To dgListReport.RowCount - 1
            If dgListReport.Rows(intI).Cells("Select").Value = True Then
                strReportsName = CStr(dgListReport.Rows(intI).Cells("Fin_CustomReport").Value)
                Exit For
            End If
        Next
        With pclsWCustomReport
            ' gf_Validate is called twice, first for the code box with 0 and then for the name box
            ' with 1, and both calls receive the selected report name.
            If Not .gf_Validate(ErrorProvider, txtReportCode, 0, strReportsName) Then
                WizardInformation.IsValidating = False
                Exit Sub
            End If
            If Not .gf_Validate(ErrorProvider, txtReportName, 1, strReportsName) Then
                WizardInformation.IsValidating = False
                Exit Sub
            End If
        End With

        ' Next to WizardCriteria
        WizardStep0.NextTo(WizardCriteria)
        ' Every navigation handler in this form sets IsCancel right after calling NextTo.
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCriteria_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCriteria.CloseFromBack
        ' Back to WizardInformation
        WizardStep0.NextTo(WizardInformation)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCriteria_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCriteria.ShowFromNext
        Try
            With pclsWCustomReport
                ' This runs each time the page is reached from the information page. An exception
                ' is reported and the grid still gets focus.
                .gf_RetrieveRecord(dgFormula, txtReportCode.Tag, dtblExtra)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dgFormula.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' Validates the formula grid together with the extra range table. An exception is treated like
    ''' a failed check: IsValidating is reset, the message is shown and the page does not move on.
    ''' </summary>
    Private Sub WizardCriteria_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCriteria.CloseFromNext
        Try
            WizardCriteria.IsValidating = True
            ErrorProvider.Clear()
            With pclsWCustomReport
                If Not .gf_Validate(dgFormula, "", dtblExtra) Then
                    WizardCriteria.IsValidating = False
                    Exit Sub
                End If
            End With

            ' Next to WizardCapitalExpenditure
            WizardStep0.NextTo(WizardCapitalExpenditure)
            WizardStep0.IsCancel = True
        Catch ex As Exception
            WizardCriteria.IsValidating = False
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub WizardCapitalExpenditure_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCapitalExpenditure.CloseFromBack
        ' Back to WizardCriteria
        WizardStep0.NextTo(WizardCriteria)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardCapitalExpenditure_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardCapitalExpenditure.ShowFromNext

        ' The grid is initialised only while it has no rows, so rows entered earlier survive when
        ' the user goes back and then forward to this page again.
        If dgCapitalExpenditure.Rows.Count = 0 Then
            pclsWCustomReportSegment.gf_IntializeForm(dgCapitalExpenditure, txtReportCode.Tag)
        End If

    End Sub

    ''' <summary>
    ''' The user's batch-process security for "CustSegmentRptSetup" is checked first, and the save
    ''' runs only if that check passes. The save receives the formula grid, the type "Segment", both
    ''' text boxes, dtblExtra, the capital expenditure grid and this form's name. Either failure
    ''' keeps the wizard on this page.
    ''' </summary>
    Private Sub WizardCapitalExpenditure_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardCapitalExpenditure.CloseFromNext
        Try
            WizardCapitalExpenditure.IsValidating = True
            ErrorProvider.Clear()
            With pclsWCustomReport
                If .gf_ValidateBatchProcessUserSecurities("CustSegmentRptSetup") Then
                    If Not pclsWCustomReportSegment.gf_SaveRecord(dgFormula, "Segment", txtReportCode, txtReportName, dtblExtra, dgCapitalExpenditure, Me.Name) Then
                        WizardCapitalExpenditure.IsValidating = False
                        Exit Sub
                    End If
                Else
                    WizardCapitalExpenditure.IsValidating = False
                    Exit Sub
                End If


            End With

            ' Next to WizardPreview
            WizardStep0.NextTo(WizardPreview)
            WizardStep0.IsCancel = True
        Catch ex As Exception
            WizardCapitalExpenditure.IsValidating = False
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub WizardPreview_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPreview.CloseFromBack
        ' Back to WizardCapitalExpenditure
        WizardStep0.NextTo(WizardCapitalExpenditure)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardPreview_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardPreview.CloseFromNext
        ' Next to WizardFinish
        WizardStep0.NextTo(WizardFinish)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Builds throw-away lookups, labels, a checkbox and a radio button only to serve as arguments
    ''' for the profit-and-loss report routines, which render into rptPreview. The report is
    ''' produced only when clsExtended.IsDBNumberNull returns a value above zero for the report key.
    ''' Exceptions are swallowed, and the Finally block always shows the preview again and restores
    ''' the cursor.
    ''' </summary>
    Private Sub WizardPreview_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPreview.ShowFromNext
        Try
            Me.Cursor = Cursors.WaitCursor
            rptPreview.Visible = False
            Dim dtlRowRangeConstant As New DrateTix.FMerge_LookUp
            Dim dtlRowRangeType As New DrateTix.FMerge_LookUp
            Dim dtlGroup As New DrateTix.FMerge_LookUp
            Dim lbl, lblFootnotes As New Label
            Dim chkbox As New CheckBox
            Dim dtlSDO As New DrateTix.FMerge_LookUp
            Dim rdbutton As New RadioButton


            rdbutton.Checked = False
            ' The lookups are initialised before DefaultGroup fills dtlGroup, and both steps
            ' happen before any report routine reads them.
            If clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0 Then
                With pclsProfitLoss
                    .gf_IntializeForm(dtlRowRangeConstant, dtlRowRangeType, dtlGroup, chkRemoveZero, chkbox, dtlSDO, lbl)
                    .gf_IntializeForm(dtlSDO)
                End With
                lblFootnotes.Text = ""
                pclsEntity.DefaultGroup(dtlGroup)

                With pclsProfitLoss
                    ' The checked radio button decides which routine builds the preview. If none
                    ' of the three is checked, no report is produced and the preview is simply
                    ' shown again.
                    If rdIndustries.Checked Then
                        .gf_ProcessReportIndrustries(Nothing, Nothing, dtlRowRangeConstant, dtlRowRangeType, dtlGroup, chkRemoveZero, chkbox, dtlSDO, Nothing, rdbutton, txtReportCode.Tag, rptPreview)

                    ElseIf rdLocation.Checked Then
                        .gf_ProcessReportLocation(Nothing, Nothing, dtlRowRangeConstant, dtlRowRangeType, dtlGroup, chkRemoveZero, chkbox, dtlSDO, Nothing, rdbutton, txtReportCode.Tag, rptPreview)
                    ElseIf rdAssets.Checked Then
                        .gf_ProcessReportAssets(Nothing, Nothing, dtlRowRangeConstant, dtlRowRangeType, dtlGroup, chkRemoveZero, chkbox, dtlSDO, Nothing, rdbutton, txtReportCode.Tag, rptPreview)
                    End If
                End With
            End If
        Catch ex As Exception

        Finally
            rptPreview.Visible = True
            rptPreview.Focus()
            Me.Cursor = Cursors.Default
        End Try




    End Sub

    Private Sub WizardFinish_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFinish.CloseFromNext
        ' Close the Wizard
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only clicks in column index 10 are handled, and that cell is then read through the "Edit"
    ''' column. A new detail form opens only when its button is enabled and its value is "Edit". Any
    ''' exception in this handler is silently ignored.
    ''' </summary>
    Private Sub dgFormula_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellClick
        Try
            Dim nPosY As Integer = 0

            Select Case e.ColumnIndex
                Case 10
                    Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
                    btnCell = CType(dgFormula.Item("Edit", e.RowIndex), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)

                    If btnCell.Enabled = True And btnCell.Value = "Edit" Then

                        objCustomReportDetail = New Trx_CustomReport_Detail
                        objCustomReportDetail.strType = "Segment"
                        objCustomReportDetail.Show()
                        ' The form is shown at zero opacity so that it can be moved and filled
                        ' without being seen, and it is made visible again once it is loaded.
                        objCustomReportDetail.Opacity = 0
                        objCustomReportDetail.StartPosition = Windows.Forms.FormStartPosition.Manual
                        ' The form always sits to the left of the cursor. It is moved above the
                        ' cursor when Y is beyond 1024 or when it would run past the primary
                        ' screen's working area. For example, with the cursor at (800, 700), a
                        ' form height of 400 and a working height of 1040: 700 + 400 = 1100 is
                        ' more than 1040, so the form goes to (800 − width, 300).
                        If Windows.Forms.Control.MousePosition.Y > 1024 Then
                            objCustomReportDetail.Location = New System.Drawing.Point(Windows.Forms.Control.MousePosition.X - objCustomReportDetail.Width, Windows.Forms.Control.MousePosition.Y - objCustomReportDetail.Height)
                        ElseIf Windows.Forms.Control.MousePosition.Y + objCustomReportDetail.Height > Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then
                            nPosY = Windows.Forms.Control.MousePosition.Y - objCustomReportDetail.Height
                            objCustomReportDetail.Location = New System.Drawing.Point(Windows.Forms.Control.MousePosition.X - objCustomReportDetail.Width, nPosY)
                        Else
                            objCustomReportDetail.Location = New System.Drawing.Point(Windows.Forms.Control.MousePosition.X - objCustomReportDetail.Width, Windows.Forms.Control.MousePosition.Y)
                        End If

                        Try
                            objCustomReportDetail.dgCustomDetailExtra.Rows.Clear()
                        Catch ex As Exception
                            objCustomReportDetail.dgCustomDetailExtra.Rows.Clear()
                        End Try
                        ' A key that is not numeric is replaced by 0 so that gf_IntializeForm
                        ' always receives a number.
                        If Not IsNumeric(txtReportCode.Tag) Then
                            txtReportCode.Tag = 0
                        End If
                        If txtReportCode.Tag = 0 Then
                            txtReportCode.Tag = 0
                        End If
                        pclsWCustomReport.gf_IntializeForm(objCustomReportDetail.dgCustomDetailExtra, txtReportCode.Tag)
                        ' Selects the extra lines whose RangeRow equals this row's No, sorted by
                        ' Line. The value is compared as quoted text, so No 3 gives the filter
                        ' "RangeRow = '3'".
                        Dim rowArr() As Data.DataRow = dtblExtra.Select("RangeRow = '" & dgFormula.Rows(e.RowIndex).Cells("No").Value & "'", "Line")
                        If rowArr.Length > 0 Then
                            ' Adds as many blank rows as there are matches and then fills them by
                            ' index from 0, which relies on the grid having been cleared above.
                            objCustomReportDetail.dgCustomDetailExtra.Rows.Add(rowArr.Length)

                            For i As Integer = 0 To rowArr.Length - 1
                                objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("No").Value = rowArr(i).Item("Line")
                                objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("RangeFrom").Value = rowArr(i).Item("RangeFrom")
                                objCustomReportDetail.dgCustomDetailExtra.Rows(i).Cells("RangeTo").Value = rowArr(i).Item("RangeTo")
                            Next
                        End If
                        objCustomReportDetail.Refresh()

                        objCustomReportDetail.Opacity = 100
                        ' The same dtblExtra object is passed by reference, together with the grid
                        ' row index and its No value, so the detail form works on the table that
                        ' this wizard validates and saves.
                        objCustomReportDetail.dtblExtraDetail = dtblExtra
                        objCustomReportDetail.FinRowRange = e.RowIndex
                        objCustomReportDetail.CurrentRangeRow = dgFormula.Rows(e.RowIndex).Cells("No").Value
                        objCustomReportDetail.BringToFront()
                        objCustomReportDetail.Show()
                    End If
                Case Else

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Renumbers the No column from 1 on every row, makes it read-only and styles it. The Edit
    ''' button is enabled only when the row's RangeType cell Tag is "Custom" or "CustomII". The
    ''' event arguments are never read, which lets other handlers call this method with Nothing. A
    ''' grid with a single column is left alone.
    ''' </summary>
    Private Sub dgFormula_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgFormula.RowsAdded
        Try
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(sender, DrateTix.FMerge_DataGridViewEntry)

            If dg.ColumnCount = 1 Then
                Exit Sub
            End If

            For intI As Integer = 0 To dg.RowCount - 1
                dg.Rows(intI).Cells("No").Value = intI + 1
                dg.Rows(intI).Cells("No").Style.BackColor = Color.LightSteelBlue
                dg.Rows(intI).Cells("No").ReadOnly = True
                dg.Rows(intI).Cells("No").Style.ForeColor = Color.White
                dg.Rows(intI).Cells("No").Style.WrapMode = DataGridViewTriState.True

                Dim btnCell As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell
                btnCell = CType(dgFormula.Item("Edit", intI), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                btnCell.Enabled = False
                If dgFormula.Item("RangeType", intI).Tag = "Custom" Or dgFormula.Item("RangeType", intI).Tag = "CustomII" Then
                    btnCell.Enabled = True
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgFormula_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgFormula.RowsRemoved
        ' RowsAdded ignores its event args, so this renumbers every remaining row. For example,
        ' removing row 2 of 4 leaves rows numbered 1 to 3.
        ' Extra range lines follow their rows: keys after the removed rows move down, and lines
        ' of the removed rows are deleted.
        pclsWCustomReport.gs_RemoveExtraRangeRows(dtblExtra, e.RowIndex, e.RowCount)
        Call dgFormula_RowsAdded(sender, Nothing)
    End Sub

    ''' <summary>
    ''' An edit is cancelled when no cell is selected. For columns 1 and 2, the code in column 0's
    ''' Tag is passed to the lookup, and for other columns an empty code is passed. When RangeType
    ''' is being edited, its Tag before the edit is saved in sCurrentRowRangeType for the end-edit
    ''' handler.
    ''' </summary>
    Private Sub dgFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgFormula.CellBeginEdit
        Try
            Dim sCode As String = ""

            If dgFormula.SelectedCells.Count > 0 Then
                Select Case e.ColumnIndex
                    Case 1, 2
                        sCode = CType(dgFormula.Rows(e.RowIndex).Cells(0).Tag, String)
                End Select
                pclsWCustomReport.gf_DatagridLookupColumn(dgFormula, dgFormula.SelectedCells(0).ColumnIndex, "Segment", sCode)

                Try
                    If e.ColumnIndex = dgFormula.Columns("RangeType").Index Then
                        sCurrentRowRangeType = CType(dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, String)
                    End If
                Catch ex As Exception

                End Try
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When e is Nothing, the RangeType block in CellEndEdit throws inside its Try and is skipped.
    ''' Leaving a cell therefore only clears the error text and runs gf_MainDatagridLookupControl.
    ''' </summary>
    Private Sub dgFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellLeave
        Call dgFormula_CellEndEdit(sender, Nothing)
    End Sub

    ''' <summary>
    ''' When RangeType changes to anything other than "Custom" or "CustomII", every extra range line
    ''' belonging to that row is deleted from dtblExtra. The lookup control is then refreshed with
    ''' the range type that was saved when editing began.
    ''' </summary>
    Private Sub dgFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFormula.CellEndEdit
        If dgFormula.SelectedCells.Count > 0 Then

            dgFormula.SelectedCells(0).ErrorText = ""
            Try
                If e.ColumnIndex = dgFormula.Columns("RangeType").Index Then
                    If dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "Custom" And dgFormula.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "CustomII" Then
                        Dim rowArr() As Data.DataRow = dtblExtra.Select("RangeRow = '" & dgFormula.Rows(e.RowIndex).Cells("No").Value & "'")
                        If rowArr.Length > 0 Then
                            With dtblExtra
                                If .Rows.Count > 0 Then
                                    ' The loop runs backwards, so it can delete rows while walking
                                    ' over the whole table.
                                    For i As Integer = .Rows.Count - 1 To 0 Step -1
                                        ' Rows already marked Deleted are skipped because reading
                                        ' Item on a deleted DataRow throws. Deleted rows stay in
                                        ' the table, marked Deleted, until their changes are
                                        ' accepted.
                                        If .Rows(i).RowState <> Data.DataRowState.Deleted AndAlso .Rows(i).Item("RangeRow") = dgFormula.Rows(e.RowIndex).Cells("No").Value Then
                                            .Rows(i).Delete()
                                        End If
                                    Next
                                End If
                            End With
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            ' sCurrentRowRangeType is the value captured in CellBeginEdit, so the lookup control
            ' receives the range type from before the edit.
            pclsWCustomReport.gf_MainDatagridLookupControl(dgFormula, dgFormula.SelectedCells(0).ColumnIndex, sCurrentRowRangeType, False)

        End If
    End Sub

    ''' <summary>
    ''' A click in column 0 clears the Select value on every row. The information page then takes
    ''' the first row that is still marked.
    ''' </summary>
    Private Sub dgListReport_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgListReport.CellClick
        Select Case e.ColumnIndex
            Case 0
                For intI As Integer = 0 To dgListReport.RowCount - 1
                    dgListReport.Rows(intI).Cells("Select").Value = False
                Next
        End Select

    End Sub

End Class
