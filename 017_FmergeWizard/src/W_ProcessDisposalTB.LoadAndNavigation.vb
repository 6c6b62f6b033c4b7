' Drives a multi-step wizard for processing disposal trial balances, and keeps the forex
' trial-balance grid's rate and converted-amount columns up to date while the user edits it. Each
' step calls WizardInvisible and then shows a single group box docked to fill the form, so only
' one panel is on screen at a time. From the intro panel the user reaches the import panel, then
' either deletes a pre-acquisition trial balance through a selection list, or imports one as a new
' or added acquisition. Every path ends on the finished panel. The entity combo, dtpDate, the
' radio buttons, the rate text boxes and the pcls helper objects hold the state that the later
' steps read.
Option Explicit On

Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_TextBox
Imports DrateTix.FMerge_NumberBox
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_CheckBox
Imports FMergeBusiness.clsSingleEntity
Imports DrateTix
Imports FMergeBusiness.clsError
Imports FMergeBusiness
Imports FMergeControl.FMerge_DatePicker
Imports FmergeWizard.GlobalModule

Partial Public Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

#Region "Form Load"
    ''' <summary>
    ''' Sets up the file dialog, both grids and the intro panel first, and only then checks that the
    ''' user's group may view the form, closing it if not.
    ''' </summary>
    Private Sub W_ProcessDisposalTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLocation.Text = Application.StartupPath
        OpenFileDialog.InitialDirectory = Application.StartupPath
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        ' FilterIndex is 1-based, so the .xls filter is the one preselected.
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True

        With pclsWProcessOBTB
            .gf_IntializeForm(cboEntity, cboPeriod, dgvTBForex, lblExchangeDifference, lblExchangeDifference02, Me.Text)
            ' The same initializer is reused for the imported grid, passing Nothing for the
            ' combos, labels and title so that only the grid itself is prepared.
            .gf_IntializeForm(Nothing, Nothing, dgvTBForexImported, Nothing, Nothing, Nothing)
        End With

        With dgvTBForexImported
            .ReadOnly = True
            ' Column 2 absorbs column 5's width before column 5 is hidden, so the visible grid
            ' keeps its overall width; for example, widths of 200 and 80 give column 2 a width of
            ' 280.
            .Columns(2).Width = .Columns(2).Width + .Columns(5).Width
            .Columns(5).Visible = False
            .Columns(6).Visible = False
            .Columns(7).Visible = False

        End With

        WizardInvisible()
        With grpIntro
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With

        Dim strUserGroupCheck As String = "GrpRestructuring"
        If clsData.gf_ValidateAllowViewForm(strUserGroupCheck, clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Shown fires after Load. A title containing "piecemeal" in any letter case switches the
    ''' default from a new acquisition to an added acquisition, which changes the branch that
    ''' btnNextImport and btnBackImportPreAcq take.
    ''' </summary>
    Private Sub W_ProcessDisposalTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.Text.ToLower.Contains("piecemeal") Then
            rbtnNewAcq.Checked = False
            rbtnAddAcq.Checked = True
        End If
    End Sub
#End Region

#Region "Entity Info Validation"
    ''' <summary>
    ''' The lookup columns are addressed by name, so the bound data must supply these columns or the
    ''' indexer fails.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntityInvestInfo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityInvestInfo.DataCompleteBinding
        With cboEntityInvestInfo.frmLookUpDGV.dgvLookUp
            .Columns("InvestingCompanyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("TrxDate").HeaderText = "Date"
        End With
    End Sub
    ''' <summary>
    ''' Fills the closing rate into txtCurRate and the average rate into txtPLCurRate for the chosen
    ''' entity and period, then reloads cboEntityInvestInfo with that entity's history. txtCurRate
    ''' later defaults the grid's rate column, and txtPLCurRate must be positive before a
    ''' new-acquisition import.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")

        pclsWProcessOBTB.gf_RetrieveEntityHistoryInfo(cboEntity.Text("Fin_Entity_Main_Code"), cboEntityInvestInfo, True)

    End Sub
    ''' <summary>
    ''' Fills dtpDate only once an investment row has been picked; an empty selection leaves the
    ''' date as it was.
    ''' </summary>
    Private Sub cboEntityInvestInfo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntityInvestInfo.Validating

        If Me.cboEntityInvestInfo.Text <> "" Then
            pclsJournal.gf_RetrieveRecord(dtpDate)
        End If

    End Sub
#End Region

#Region "DatagridView selection"
    ''' <summary>
    ''' Cancels the edit when no cell is selected. Otherwise it prepares the lookup for the edited
    ''' column, locks column 5 (the exchange rate) against typing, and defaults that rate from
    ''' txtCurRate.
    ''' </summary>
    Private Sub dgvTBForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTBForex.CellBeginEdit
        Try
            If Me.dgvTBForex.SelectedCells.Count > 0 Then
                Call pclsWProcessOBTB.gf_DatagridLookupColumn(dgvTBForex, dgvTBForex.SelectedCells(0).ColumnIndex, cboEntity)

                Me.dgvTBForex.Columns(5).ReadOnly = True
                '===================================================================
                ' aug 2008
                If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(Me.dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value) = 0 Then
                    ' Comparing the text with 0 relies on VB's implicit conversion, so non-numeric
                    ' text raises an exception that the Catch below reports.
                    If txtCurRate.Text > 0 Then
                        Me.dgvTBForex.Rows(Me.dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = txtCurRate.Text
                    End If
                Else
                    Me.dgvTBForex.Rows(Me.dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = Me.dgvTBForex.Rows(Me.dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value
                End If

            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Any exception is only shown in a message box, and the edit is not cancelled.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the cell's error text, looks up the chart-of-account description for the edited
    ''' column, defaults the rate as in CellBeginEdit, and then recomputes the row's converted
    ''' amounts.
    ''' </summary>
    Private Sub dgvTBForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellEndEdit
        If Me.dgvTBForex.SelectedCells.Count > 0 Then
            Me.dgvTBForex.SelectedCells(0).ErrorText = ""
            pclsWProcessOBTB.gf_GetChartOfAccDesc(Me.dgvTBForex, e.ColumnIndex)

            '===================================================================
            ' aug 2008
            If Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value = 0 Then
                If txtCurRate.Text > 0 Then
                    Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value = txtCurRate.Text
                End If
            Else
                Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value = Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value
            End If

            ForexComputation(e.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' Leaving a cell runs the same logic as ending an edit, so a row is recomputed even when the
    ''' user moves away without changing anything.
    ''' </summary>
    Private Sub dgvTBForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellLeave
        dgvTBForex_CellEndEdit(sender, e)
    End Sub

#End Region

#Region "Buttons Click"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Cancelling the dialog keeps the previous path in txtLocation.
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName
        End If
    End Sub
    ''' <summary>
    ''' Every forward button shares this handler and dispatches on the late-bound sender.name, so
    ''' the case strings must match the control names exactly.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnNextPreAcq.Click, btnForexTBNext.Click, btnNext.Click, _
            btnProgress.Click, btnNextImport.Click, btnNextImportPreAcq.Click, _
            btnFinished.Click

        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnNextImport"
                Dim strUserGroupCheck As String
                strUserGroupCheck = "GrpRestructuring"
                If clsData.gf_ValidateAllowProcessForm(strUserGroupCheck, clsData.UserGroupId) = False Then
                    Exit Sub
                End If

                ' for both type of import, i.e. import & add acq
                If Me.rbtnImportPreAcq.Checked = False And Me.rbtnDeletePreAcq.Checked = False Then
                    ErrorProvider.SetError(rbtnDeletePreAcq, clsError.resourcesError.GetString("ChooseProcessType"))
                    Exit Sub
                End If

                If rbtnDeletePreAcq.Checked Then

                    If (pclsWProcessOBTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "DeletePreAcq", txtCurRate) = False) Then Exit Sub

                    ' Moves on to the pre-acquisition list only when retrieval returns True;
                    ' otherwise the wizard stays on the import panel.
                    If pclsWProcessDisposalTB.gf_RetrieveAvailablePreAcq(dgvPreAcqList, cboEntity, "") = True Then
                        WizardInvisible()
                        With grpbPreAcqDateList
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    End If
                ElseIf rbtnImportPreAcq.Checked And rbtnNewAcq.Checked Then
                    If Me.cboEntityInvestInfo.Text = "" Then
                        ErrorProvider.SetError(cboEntityInvestInfo, clsError.resourcesError.GetString("DisposedShareEmpty"))
                        Exit Sub
                    End If
                    If Me.txtPLCurRate.Text <= 0 Then
                        ErrorProvider.SetError(txtPLCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    End If

                    If Me.ProcessTrialBalanceImport() = False Then
                        Exit Sub
                    End If
                    If Me.ProcessTrialBalanceImportNew() = False Then
                        Exit Sub
                    End If
                    chkImportPreAcq.Checked = True
                    Me.ImportTrialBalanceExcel()

                ElseIf rbtnImportPreAcq.Checked And rbtnAddAcq.Checked Then
                    If Me.cboEntityInvestInfo.Text = "" Then
                        ErrorProvider.SetError(cboEntityInvestInfo, clsError.resourcesError.GetString("DisposedShareEmpty"))
                        Exit Sub
                    End If
                    'Validation: Make sure Acq Current Year
                    If pclsWProcessTB.gf_ValidatePreviousMonthOpeningExits(cboEntity.Text("Fin_Entity_Main_Code"), clsExtended.gf_Period(CType(dtpDate, DateTimePicker).Value), "") = False Then Exit Sub


                    If (pclsWProcessDisposalTB.gf_ChecDispCorrectPeriod(cboEntityInvestInfo, CType(dtpDate, DateTimePicker))) Then
                        Call Me.ImportAdditionDisposalTrialBalance()
                    Else
                        gclsError.gf_ErrorHandler("InvalidDispPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    End If

                End If
            Case "btnForexTBNext"

                Call ImportTrialBalance()

            Case "btnNextPreAcq"

                ' Counts the ticked rows in the "Select" column and rejects more than one. For
                ' example, two ticked rows give intSelectCount = 2 and the OneTBDelete message.
                ' Zero ticked rows still reach gf_DeleteSelectedPreAcq.
                Dim strEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
                Dim iClosingPeriod As String = clsExtended.gf_Period(CType(dtpDate, DateTimePicker).Value)
                Dim intSelectCount As Integer = 0


                If dgvPreAcqList.Rows.Count > 0 Then
                    For i As Integer = 0 To dgvPreAcqList.Rows.Count - 1
                        If dgvPreAcqList.Rows(i).Cells("Select").Value = True Then
                            intSelectCount += 1
                        End If
                    Next
                End If

                If intSelectCount > 1 Then
                    gclsError.gf_ErrorHandler("OneTBDelete", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Exit Sub
                End If

                If pclsWProcessDisposalTB.gf_DeleteSelectedPreAcq(dgvPreAcqList, cboEntity, strEntityCode, Me.ProgressBarCOA, chkImportPreAcq, dtpDate, Me.Name) = True Then
                    With grpProgress
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                    ' The bar has three steps. One counts the deletion, and the other two are
                    ' added only when gf_VerifyNextPeriodExits returns False, so otherwise it
                    ' stops at 1 of 3.
                    Me.ProgressBarCOA.Value = 0
                    Me.ProgressBarCOA.Maximum = 3
                    Me.ProgressBarCOA.Increment(1)

                    If (pclsWProcessDisposalTB.gf_VerifyNextPeriodExits(strEntityCode, iClosingPeriod) = False) Then
                        Me.ProgressBarCOA.Increment(1)
                        Me.ProgressBarCOA.Increment(1)
                    End If

                    WizardInvisible()
                    With grpFinished
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If


            Case "btnNextImportPreAcq"
                ' Any recorded import error blocks the finish step and keeps the user on the
                ' current panel.
                If iImportError > 0 Then
                    Call gclsError.gf_ErrorHandler("VerifyImportOBTBError", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Exit Sub
                End If
                WizardInvisible()
                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnFinished"
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' All backward buttons and Cancel share this handler, which uses the same sender.name dispatch
    ''' as the forward handler.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnBackPreAcq.Click, btnBackImport.Click, btnBackImportPreAcq.Click, _
            btnTBForexBack.Click, _
            btnCancel.Click

        Select Case sender.name
            Case "btnCancel"
                Me.Close()
            Case "btnBackImport"
                WizardInvisible()
                With grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            ' Going back from the pre-acquisition list and from the forex grid both lead to the
            ' import panel.
            Case "btnBackPreAcq"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnTBForexBack"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            ' The panel to return to depends on the acquisition type: a new acquisition returns to
            ' the forex grid, and an added acquisition returns to the import panel.
            Case "btnBackImportPreAcq"
                WizardInvisible()
                If Me.rbtnImportPreAcq.Checked And Me.rbtnNewAcq.Checked Then
                    With grpbTBForex
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent

                    End With
                ElseIf rbtnImportPreAcq.Checked And rbtnAddAcq.Checked Then
                    With grpImportTB
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If

        End Select
    End Sub
#End Region

#Region "Computation"
    ''' <summary>
    ''' Recomputes one row of dgvTBForex. Columns 3 and 4 hold the opening and closing foreign
    ''' amounts, column 5 the rate, and columns 6 and 7 the converted opening and closing amounts.
    ''' </summary>
    Private Sub ForexComputation(ByVal iRows As Integer) '(02 July 2008)
        ' A row is computed only when column 2 has text, since the string comparison with "" is
        ' true for any non-empty value.
        If clsExtended.IsDBStrNull(Me.dgvTBForex.Rows(iRows).Cells(2).Value) > "" Then
            ' Non-positive amounts are blanked; CDbl(Nothing) then yields 0, so these cells are
            ' displayed as zero in the decimal format.
            If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(3).Value) <= 0 Then Me.dgvTBForex.Rows(iRows).Cells(3).Value = Nothing
            If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(4).Value) <= 0 Then Me.dgvTBForex.Rows(iRows).Cells(4).Value = Nothing

            Me.dgvTBForex.Rows(iRows).Cells(3).Value = Format(CDbl(Me.dgvTBForex.Rows(iRows).Cells(3).Value), pclsWProcessOBTB.FinmergeDecimalFormat) 'Opening 
            Me.dgvTBForex.Rows(iRows).Cells(4).Value = Format(CDbl(Me.dgvTBForex.Rows(iRows).Cells(4).Value), pclsWProcessOBTB.FinmergeDecimalFormat) 'Closing 
            ' Converted amount = foreign amount × rate, formatted as an integer; for example, an
            ' opening of 1000 at a rate of 3.5 gives 3500 in column 6.
            Me.dgvTBForex.Rows(iRows).Cells(6).Value = Format(clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(3).Value) * clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat) 'Opening Forex * Exch Rate
            Me.dgvTBForex.Rows(iRows).Cells(7).Value = Format(clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(4).Value) * clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat) 'Closing Forex * Exch Rate
        Else
            ' Rows with no text in column 2 have their rate and both converted amounts reset to 0,
            ' so stale results do not stay behind after column 2 is cleared.
            Me.dgvTBForex.Rows(iRows).Cells(5).Value = 0
            Me.dgvTBForex.Rows(iRows).Cells(6).Value = 0
            Me.dgvTBForex.Rows(iRows).Cells(7).Value = 0
        End If
    End Sub

#End Region

End Class
