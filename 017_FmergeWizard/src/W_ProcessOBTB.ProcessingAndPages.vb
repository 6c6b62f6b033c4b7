' Drives the trial balance import wizard of this form, in which one group box is shown at a time
' as the current page. ProcessTrialBalanceImport runs a chain of validations and then hands off to
' VerifyOpeningTrialBalanceExits and ValidateNextPeriodTBExits, which confirm overwrites with the
' user and open either the forex page or the import page. ProcessTrialBalanceImportNew runs a
' separate set of period and existence checks chosen by the selected radio button. The dgvTBForex
' cell events recompute each row's converted debit and credit from the rate column. The remaining
' handlers switch panels for the chosen import mode and pass the same grids and the "AcqTB"/"OTB"
' mode to the posting and export routines.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports DrateTix.clsExtend
Imports System.Data.SqlClient
Imports ValsaNo
Imports FMergeControl
Imports FMergeBusiness
Imports DrateTix

Partial Public Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

    Public WithEvents grpIntro As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' Each check runs only if the one before passed, and the first failure returns False. On the
    ''' success path the result stays True, set on the next line, even though
    ''' VerifyOpeningTrialBalanceExits may end on the import page if the user cancels a prompt.
    ''' </summary>
    Private Function ProcessTrialBalanceImport() As Boolean
        ProcessTrialBalanceImport = True

        ' Every later entity-specific check is keyed on the entity code read from the combo.
        Dim strCoCode As String = cboEntity.Text("Fin_Entity_Main_Code")

        ' If gf_Validate returns False, this branch sets no message here; any feedback comes
        ' through the ErrorProvider handed to it.
        If pclsWProcessOBTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "ImportTB", txtCurRate) = False Then
            ProcessTrialBalanceImport = False
        Else
            If gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") = False Then
                ProcessTrialBalanceImport = False
            Else
                'Check if current period is locked
                If gf_ValidateYearLock(cboPeriod, False) = False Then
                    ProcessTrialBalanceImport = False
                Else
                    If pclsWProcessOBTB.gf_ValidatedSegmentYTD(txtLocation) = False Then
                        gclsError.gf_ErrorHandler("SubGrpFileNoYTDdata", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        ProcessTrialBalanceImport = False
                    Else
                        ' A False result here returns False with no message from this method.
                        If pclsWProcessOBTB.gf_CheckIsCOAExits(strCoCode) Then
                            ' Only new acquisition and opening balance imports go through the
                            ' acquisition-period and existing-TB checks; any other mode goes
                            ' straight to the overwrite confirmation.
                            If rbtnNewAcq.Checked Or rbtnOpeningBalance.Checked Then
                                'Check the acquisiton period within the tb import period
                                If pclsWProcessOBTB.gf_CheckAcqCorrectPeriod(cboEntityInvestInfo, chkImportPreAcq, rbtnNewAcq, dtpDate, strCoCode) Then
                                    ' An existing pre-acquisition or opening TB for this entity
                                    ' and date stops the import and returns the user to the import
                                    ' page.
                                    If pclsWProcessOBTB.gf_CheckIsPreAcqOrOpeningTBExits(strCoCode, chkImportPreAcq, dtpDate, rbtnNewAcq) Then
                                        gclsError.gf_ErrorHandler("OBTBExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                        ShowImportTBPage()
                                        ProcessTrialBalanceImport = False
                                    Else
                                        VerifyOpeningTrialBalanceExits()
                                    End If
                                Else
                                    gclsError.gf_ErrorHandler("InvalidAcqPeriodDetail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                    ShowImportTBPage()
                                    ProcessTrialBalanceImport = False
                                End If

                            Else
                                VerifyOpeningTrialBalanceExits()
                            End If
                        Else
                            ProcessTrialBalanceImport = False
                        End If
                    End If

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns False and shows the import page on the first failing rule. It returns True when
    ''' neither rbtnOpeningBalance nor rbtnImportPreAcq is checked. Any exception is swallowed and
    ''' gives False without a message.
    ''' </summary>
    Private Function ProcessTrialBalanceImportNew() As Boolean
        Try
            ProcessTrialBalanceImportNew = True

            Dim strCoCode As String = cboEntity.Text("Fin_Entity_Main_Code")

            With pclsWProcessOBTB
                If rbtnOpeningBalance.Checked Then
                    If Not (.gf_CheckOpeningCorrectPeriod(dtpDate)) Then
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                        ShowImportTBPage()
                        ProcessTrialBalanceImportNew = False
                        Exit Function
                    End If

                    ' Flag 0 is the opening-balance case, and a False result means a new
                    ' acquisition TB already blocks the import, as the alert text below states.
                    Dim iFlag = 0
                    If Not (.gf_Validate(strCoCode, iFlag, dtpDate)) Then
                        Dim strAlertText As String
                        strAlertText = "New acquisition trial balance exists. Importing opening trial balance is not allowed."
                        gclsError.gf_ErrorHandler(strAlertText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        ShowImportTBPage()
                        ProcessTrialBalanceImportNew = False
                        Exit Function
                    End If
                End If
                If rbtnImportPreAcq.Checked Then
                    ' Acquisition imports are checked twice, with flag 1 and then flag 2. The
                    ' import is refused if either a new acquisition TB or an opening TB already
                    ' exists.
                    Dim iFlag = 1
                    If Not (.gf_Validate(strCoCode, iFlag, dtpDate)) Then
                        Dim strAlertText As String
                        strAlertText = "New acquisition trial balance exists. Importing additional acquisition trial balance is not allowed."
                        gclsError.gf_ErrorHandler(strAlertText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        ShowImportTBPage()
                        ProcessTrialBalanceImportNew = False
                        Exit Function
                    End If
                    iFlag = 2
                    If Not (.gf_Validate(strCoCode, iFlag, dtpDate)) Then
                        Dim strAlertText As String
                        strAlertText = "Opening trial balance exists. Importing acquisition trial balance is not allowed."
                        gclsError.gf_ErrorHandler(strAlertText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        ShowImportTBPage()
                        ProcessTrialBalanceImportNew = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            ProcessTrialBalanceImportNew = False
        End Try
    End Function

    ''' <summary>
    ''' If an opening TB already exists, the user chooses: OK continues to the next-period check and
    ''' Cancel goes back to the import page. When none exists, it continues without asking.
    ''' </summary>
    Private Sub VerifyOpeningTrialBalanceExits()
        If pclsWProcessOBTB.gf_OpeningTrialBalanceExits(cboEntity, chkImportPreAcq, dtpDate) Then
            Dim intValue As DialogResult
            intValue = gclsError.gf_ErrorHandler("OpeningTBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
            If intValue = Windows.Forms.DialogResult.OK Then
                'Continue Process
                ValidateNextPeriodTBExits()
            Else
                ShowImportTBPage()
            End If
        Else
            ValidateNextPeriodTBExits()
        End If
    End Sub

    Private Sub ShowProgressPage()
        WizardInvisible()
        With grpProgress
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With
    End Sub

    ''' <summary>
    ''' Every Show*Page method first hides the groups through WizardInvisible and then fills the
    ''' form with one group, so only one page is visible at a time.
    ''' </summary>
    Private Sub ShowImportTBPage()
        WizardInvisible()

        With grpImportTB
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With
    End Sub

    Private Sub ShowTBForexPage()
        WizardInvisible()

        With grpbTBForex
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With
    End Sub

    ''' <summary>
    ''' When no next-period data exists, the forex grid is filled for the entity and date. The forex
    ''' page opens only if that initialisation returns a truthy value; otherwise the page does not
    ''' change. When next-period data exists, the user confirms, and OK opens the forex page without
    ''' refilling the grid.
    ''' </summary>
    Private Sub ValidateNextPeriodTBExits()
        With pclsWProcessOBTB
            Dim intValue As DialogResult
            If Not .gf_VerifyNextPeriodExits(cboEntity.Text("Fin_Entity_Main_Code"), chkImportPreAcq, dtpDate) Then
                'Get Forex only when there is no next period data
                If CBool(.gf_InitializeOBTBForex(dgvTBForex, cboEntity.Text("Fin_Entity_Main_Code"), "OB", False, Nothing, False, dtpDate.Value)) Then
                    ShowTBForexPage()
                End If
            Else
                intValue = gclsError.gf_ErrorHandler("NextPeriodImportTBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If CBool(intValue = Windows.Forms.DialogResult.OK) Then
                    ShowTBForexPage()
                Else
                    ShowImportTBPage()
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Also clears the ErrorProvider so that error marks set on one page do not remain on the next.
    ''' </summary>
    Private Sub WizardInvisible()
        grpIntro.Visible = False
        grpImportTB.Visible = False
        grpProgress.Visible = False
        grpImportStep2.Visible = False
        grpFinished.Visible = False
        grpbTBForex.Visible = False
        grpErrorList.Visible = False
        grpImportPreAcq.Visible = False
        grpbPreAcqDateList.Visible = False
        grpbPreAcqDateList.Visible = False
        grpImportPreAcq.Visible = False

        ErrorProvider.Clear()
    End Sub

#Region "Import DataGridView Cell Entry Event"

    ''' <summary>
    ''' Without a selected cell the edit is cancelled. Otherwise the lookup column is prepared and
    ''' the rate column (index 5) is locked only when both chkImportPreAcq and rbtnNewAcq are
    ''' checked.
    ''' </summary>
    Private Sub dgvTBForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTBForex.CellBeginEdit
        Try
            If dgvTBForex.SelectedCells.Count > 0 Then

                pclsWProcessOBTB.gf_DatagridLookupColumn(dgvTBForex, dgvTBForex.SelectedCells(0).ColumnIndex, cboEntity)
                If chkImportPreAcq.Checked And rbtnNewAcq.Checked Then
                    dgvTBForex.Columns(5).ReadOnly = True
                Else
                    dgvTBForex.Columns(5).ReadOnly = False
                End If

                ' An empty or zero rate cell is seeded from txtCurRate when that rate is positive.
                ' If txtCurRate is not numeric, CDbl throws and the Catch below shows the message.
                If IsDBNumberNull(dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value) = 0.0# Then
                    If CDbl(txtCurRate.Text) > 0.0 Then
                        dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = txtCurRate.Text
                    End If
                Else
                    dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value
                End If
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs ForexComputation first so the products use the raw rate. Only then are the rate (13
    ''' decimals) and the converted debit and credit (0 decimals) reformatted for display.
    ''' </summary>
    Private Sub dgvTBForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellEndEdit
        If dgvTBForex.SelectedCells.Count > 0 Then
            dgvTBForex.SelectedCells(0).ErrorText = ""
            pclsWProcessOBTB.gf_GetChartOfAccDesc(dgvTBForex, e.ColumnIndex)
            ForexComputation(e.RowIndex)

            dgvTBForex.Rows(e.RowIndex).Cells(5).Value = gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(dgvTBForex.Rows(e.RowIndex).Cells(5).Value), 13))
            dgvTBForex.Rows(e.RowIndex).Cells(6).Value = FormatNumber(IsDBNumberNull(dgvTBForex.Rows(e.RowIndex).Cells(6).Value), 0)
            dgvTBForex.Rows(e.RowIndex).Cells(7).Value = FormatNumber(IsDBNumberNull(dgvTBForex.Rows(e.RowIndex).Cells(7).Value), 0)
        End If
    End Sub

    Private Sub dgvTBForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellLeave
        ' Leaving a cell reruns the end-edit logic, so the converted amounts refresh even when no
        ' edit took place.
        dgvTBForex_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Formats are set after binding because the bound columns only exist once binding completes.
    ''' Imported amounts use the decimal format and the forex columns use the integer format.
    ''' </summary>
    Private Sub dgvImportedTB_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvImportedTB.DataBindingComplete
        With dgvImportedTB
            .Columns("ImportDebit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeDecimalFormat
            .Columns("ImportCredit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeDecimalFormat
            .Columns("Forex_ImportDebit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeIntegerFormat
            .Columns("Forex_ImportCredit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeIntegerFormat
        End With
    End Sub

    Private Sub dgvImportedPreAcq_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvImportedPreAcq.DataBindingComplete
        With dgvImportedPreAcq
            dgvImportedPreAcq.Columns("Debit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeDecimalFormat
            dgvImportedPreAcq.Columns("Credit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeDecimalFormat
            dgvImportedPreAcq.Columns("Forex_ImportDebit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeIntegerFormat
            dgvImportedPreAcq.Columns("Forex_ImportCredit").DefaultCellStyle.Format = pclsWProcessOBTB.FinmergeIntegerFormat
        End With
    End Sub

    ''' <summary>
    ''' Works on one row of dgvTBForex. Columns 3 and 4 hold the debit and credit, column 5 the
    ''' rate, and columns 6 and 7 the converted amounts. For example, a debit of 200 at a rate of
    ''' 1.25 gives 250 in column 6, formatted with FinmergeIntegerFormat.
    ''' </summary>
    Private Sub ForexComputation(ByVal iRows As Integer)
        ' Any non-empty text compares greater than "", so only a row with text in column 2 gets
        ' amounts. An empty row has its rate and converted values reset to 0.
        If IsDBStrNull(dgvTBForex.Rows(iRows).Cells(2).Value) > "" Then
            ' Zero or negative amounts are cleared to Nothing, and CDbl(Nothing) yields 0. A debit
            ' of -50 is therefore shown as 0 and converts to 0.
            If IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) <= 0.0# Then
                dgvTBForex.Rows(iRows).Cells(3).Value = Nothing
            End If
            If IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) <= 0.0# Then
                dgvTBForex.Rows(iRows).Cells(4).Value = Nothing
            End If

            dgvTBForex.Rows(iRows).Cells(3).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(3).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            dgvTBForex.Rows(iRows).Cells(4).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(4).Value), pclsWProcessOBTB.FinmergeDecimalFormat)

            dgvTBForex.Rows(iRows).Cells(6).Value = Format(IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) * IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat)
            dgvTBForex.Rows(iRows).Cells(7).Value = Format(IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) * IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat)
        Else
            dgvTBForex.Rows(iRows).Cells(5).Value = 0
            dgvTBForex.Rows(iRows).Cells(6).Value = 0
            dgvTBForex.Rows(iRows).Cells(7).Value = 0
        End If
    End Sub

#End Region

#Region "Import Pre Acq TB"

    ''' <summary>
    ''' Enables the acquisition date, the acquisition type radios and the investment combo only
    ''' while the box is checked.
    ''' </summary>
    Private Sub chkImportPreAcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportPreAcq.CheckedChanged
        If chkImportPreAcq.Checked Then
            dtpDate.Enabled = True
            rbtnNewAcq.Enabled = True
            rbtnAddAcq.Enabled = True
            cboEntityInvestInfo.Enabled = True
        Else
            dtpDate.Enabled = False
            rbtnNewAcq.Enabled = False
            rbtnAddAcq.Enabled = False
            cboEntityInvestInfo.Enabled = False
        End If

        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Shared by three radio buttons, so it runs for both the button being unchecked and the one
    ''' being checked, and the final state follows whichever is checked. Setting
    ''' chkImportPreAcq.Checked also fires its CheckedChanged handler. The checkbox stays hidden,
    ''' but its value still selects "AcqTB" or "OTB" for posting and export.
    ''' </summary>
    Private Sub rbtnDeletePreAcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDeletePreAcq.CheckedChanged, rbtnOpeningBalance.CheckedChanged, rbtnImportPreAcq.CheckedChanged
        ErrorProvider.Clear()
        pnlEntity.Visible = False
        pnlExchangeDiff.Visible = False
        pnlImportLocation.Visible = False
        pnlPreAcq.Visible = False
        chkImportPreAcq.Visible = False
        dtpDate.Visible = False
        chkImportPreAcq.Checked = False

        If rbtnDeletePreAcq.Checked Then
            pnlEntity.Visible = True
            pnlExchangeDiff.Visible = False
            pnlImportLocation.Visible = False
            pnlPreAcq.Visible = False
            chkImportPreAcq.Checked = True
        End If
        If rbtnImportPreAcq.Checked Then
            pnlEntity.Visible = True
            pnlExchangeDiff.Visible = False
            pnlImportLocation.Visible = True
            pnlPreAcq.Visible = True
            chkImportPreAcq.Checked = True
        End If
        If rbtnOpeningBalance.Checked Then
            pnlEntity.Visible = True
            pnlExchangeDiff.Visible = False
            pnlImportLocation.Visible = True
            pnlPreAcq.Visible = False
            chkImportPreAcq.Checked = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Copies the validated rate into txtPLCurRate so that both rate boxes hold the same value.
    ''' </summary>
    Private Sub txtCurRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurRate.Validated
        txtPLCurRate.Text = txtCurRate.Text
    End Sub

    ''' <summary>
    ''' For the "Fingroup.bz" file type the report is written to a folder the user picks, and an
    ''' empty selected path writes nothing. Any other file type writes using the import file path in
    ''' txtLocation.
    ''' </summary>
    Private Sub btnExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        Dim strFileType As String = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)

        If strFileType = "Fingroup.bz" Then

            Dim fd As New FolderBrowserDialog
            Dim dlgFile As New OpenFileDialog
            Dim strFolderPath As String = ""

            '*** Prompt to select a folder ***
            fd.ShowDialog(Me)

            If fd.SelectedPath > "" Then
                '*** Get the selected folder ***
                strFolderPath = fd.SelectedPath
                pclsWProcessTB.gf_LoadReport(cboEntity, strFolderPath, dgvErrorList, True, False)
            End If
        Else

            '*** load the report ***
            pclsWProcessTB.gf_LoadReport(cboEntity, txtLocation.Text, dgvErrorList, False, False)

        End If
    End Sub

    ''' <summary>
    ''' Posts the equity movement from the forex grids. The mode is "AcqTB" when chkImportPreAcq is
    ''' checked and "OTB" otherwise, together with the entity and period codes read from the combos.
    ''' </summary>
    Private Sub btnPosting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosting.Click
        pclsWProcessOBTB.gs_PostEquityMovement(dgvTBForexImported, dgvTBForex, txtCurRate, _
                                               IIf(chkImportPreAcq.Checked, "AcqTB", "OTB"), _
                                               cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
    End Sub

    ''' <summary>
    ''' The export runs only when the folder dialog returns a non-empty path, using the same
    ''' "AcqTB"/"OTB" choice as posting.
    ''' </summary>
    Private Sub btnExportEquityMov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportEquityMov.Click
        Dim fd As New FolderBrowserDialog
        Dim strFolderPath As String = ""

        '*** Prompt to select a folder ***
        fd.ShowDialog(Me)

        If fd.SelectedPath > "" Then
            '*** Get the selected folder ***
            strFolderPath = fd.SelectedPath
            pclsWProcessTB.gf_LoadEquityMovReport(cboEntity, strFolderPath, dgvTBForex, dgvTBForexImported, IIf(chkImportPreAcq.Checked, "AcqTB", "OTB"))
        End If
    End Sub

End Class
