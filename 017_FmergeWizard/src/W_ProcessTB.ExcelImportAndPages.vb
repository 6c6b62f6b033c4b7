' Imports the libraries and projects that the import and page-switching code below relies on. This
' part of the wizard form imports a trial balance, checks it against the chart-of-accounts
' mapping, and moves the user between the wizard's group-box pages. ImportTrialBalanceExcel loads
' the workbook data inside a database transaction and runs the validation chain, stopping at the
' first failure. On success it fills dgvTBForexImported from the validated data and then rolls the
' transaction back, so the grid acts as a preview. ProcessImportTB runs the checks that gate the
' forex page. The dgvTBForex edit handlers and ForexComputation keep each row's converted debit
' and credit in step with its rate.
Imports FMergeBusiness
Imports DrateTix
Imports System.Math
Imports ValsaNo
Imports System.Threading
Imports Microsoft.Office.Interop
Imports MelbeTor

Partial Public Class W_ProcessTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports lExcelDataset into the open transaction and validates it step by step; the first
    ''' failing step rolls back and shows either the import page or the error list. The Finally
    ''' block restores the cursor and re-enables the form on every exit, including the early Exit
    ''' Function paths.
    ''' </summary>
    Private Function ImportTrialBalanceExcel() As Boolean
        Try
            Dim blnGotAcqTB As Boolean
            Dim sEntityCode, sPeriodCode As String
            Dim bgThreadNavigate As Thread
            Dim drowCheckEnd() As DataRow
            Dim dsCheckEnd As DataSet
            Dim sFileType As String
            Dim sFolder As String
            Dim iRows As Integer
            Try
                bgThreadNavigate = Nothing
                ' The progress thread is started before any slow work begins. IsBackground keeps
                ' it from holding the process open when the form closes.
                bgThreadNavigate = New Thread(AddressOf BackgroundProcessBar)
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                bgThreadNavigate.Priority = ThreadPriority.Highest
                bgThreadNavigate.IsBackground = True
                bgThreadNavigate.Start()

                Me.dgvTBForexImported.Rows.Clear()
                'Entity Code
                sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                sPeriodCode = cboPeriod.Text("Fin_Period_Code")

                blnGotAcqTB = False
                ' The posting button is shown only when gf_GotAcqTB reports False for this entity
                ' and period.
                blnGotAcqTB = pclsWProcessOBTB.gf_GotAcqTB(sEntityCode, sPeriodCode)
                If blnGotAcqTB = False Then
                    Me.btnPosting.Visible = True
                Else
                    Me.btnPosting.Visible = False
                End If


                ' The form stays disabled until the Finally block, which blocks further clicks
                ' while the import runs.
                Me.Enabled = False

                ' The import and validation calls below write inside this transaction, and each
                ' path that reaches an outcome calls gf_RollbackTrans.
                clsConnection.gf_BeginTrans()
                Dim sImportString As String = ""


                ' The last argument tells gf_ImportTrialBalance whether the raw-data option is
                ' chosen instead of a file.
                If pclsWProcessTB.gf_ImportTrialBalance(lExcelDataset, Me.txtLocation, sEntityCode, sPeriodCode, sImportString, False, Me.rbtnTBRawData.Checked) = False Then
                    clsConnection.gf_RollbackTrans()

                    Call ShowImportTBPage()

                    Exit Function
                End If

                If lExcelDataset IsNot Nothing Then
                    sFolder = ""
                    dsCheckEnd = New DataSet
                    ' gf_TBValidation fills dgvErrorList with failures. On failure the error list
                    ' page is shown instead of the import page.
                    If pclsWProcessOBTB.gf_TBValidation(Me.dgvImportedTB, lExcelDataset, Me.dgvErrorList, sEntityCode, Me.Label19) = False Then
                        gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Call WizardInvisible()
                        clsConnection.gf_RollbackTrans()

                        ' For a "Fingroup.bz" file the export button offers a new workbook; for
                        ' other files its label says the existing file is updated.
                        ' btnExportExcel_Click uses the same file-type test.
                        sFileType = pclsWProcessTB.gf_GetImportFileType(Me.txtLocation.Text)
                        Select Case sFileType
                            Case "Fingroup.bz"
                                Me.btnExportExcel.Text = "Export to Excel"
                            Case Else
                                Me.btnExportExcel.Text = "Update to Excel"
                        End Select

                        Me.btnExportExcel.Visible = True
                        Dim captionError = Me.grpErrorList
                        captionError.Visible = True
                        captionError.Dock = DockStyle.Fill
                        captionError.BackColor = Color.Transparent
                        captionError = Nothing
                        Exit Function
                    Else
                        Me.btnExportExcel.Visible = False

                        ' The imported data must contain retained earnings for this entity and
                        ' period before the mapping check is run.
                        If pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(sEntityCode, sPeriodCode) = False Then
                            clsConnection.gf_RollbackTrans()
                            gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)

                            Call ShowImportTBPage()
                            Exit Function
                        End If

                        ' pf_validateDefaultEffectCOAMap does its own rollback and page switch
                        ' when it fails, so this exit does no further cleanup.
                        If pf_validateDefaultEffectCOAMap(sEntityCode, sPeriodCode) = False Then
                            Exit Function
                        End If

                        'Initialize the datagrid
                        pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBForexImported, sEntityCode, sPeriodCode, Nothing, "MonthlyTB", False, dsCheckEnd, False)

                        ' Only accounts with a nonzero debit or credit are kept, sorted by
                        ' COA_Code. For example, an account with Debit 0 and Credit 0 is dropped
                        ' from the preview.
                        drowCheckEnd = dsCheckEnd.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
                        If dsCheckEnd Is Nothing = False Then
                            'Cover the data which get from database
                            Me.dgvTBForexImported.AllowUserToAddRows = True
                            Me.dgvTBForexImported.Rows.Clear()

                            Me.dgvTBForexImported.SuspendLayout()
                            ' Rows.Clear leaves only the new-row placeholder. Each Rows.Add
                            ' therefore inserts just before that placeholder, at index iRows,
                            ' which is the index the cells below address.
                            For iRows = 0 To drowCheckEnd.Length - 1
                                With Me.dgvTBForexImported
                                    .Rows.Add()
                                    ' Cell 1 holds the COA code and cell 2 holds item 3 of the
                                    ' data row. Cells 3 and 4 hold items 1 and 2 of the data row.
                                    .Rows(iRows).Cells(1).Value = clsExtended.IsDBStrNull(drowCheckEnd(iRows)("COA_Code"))
                                    .Rows(iRows).Cells(2).Value = drowCheckEnd(iRows).Item(3).ToString
                                    ' FormatNumber rounds to 5 decimal places before
                                    ' gf_NumBoxFormatNumber applies the grid's number style.
                                    .Rows(iRows).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(drowCheckEnd(iRows).Item(1).ToString), 5))
                                    .Rows(iRows).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(drowCheckEnd(iRows).Item(2).ToString), 5))
                                End With
                            Next
                            ' Posting is possible only when at least one nonzero account survived
                            ' the filter.
                            If drowCheckEnd.Length > 0 Then
                                Me.btnPosting.Enabled = True
                            Else
                                Me.btnPosting.Enabled = False
                            End If

                            Me.dgvTBForexImported.ResumeLayout()
                        End If

                        ' Turning AllowUserToAddRows off again removes the placeholder row, so the
                        ' grid shows only imported accounts.
                        Me.dgvTBForexImported.AllowUserToAddRows = False
                        lExcelDataset = Nothing

                        Thread.Sleep(500)

                        ' Rolling back here discards the rows written by the import. Only the grid
                        ' keeps the results.
                        clsConnection.gf_RollbackTrans()
                    End If
                End If
            Catch ex As Exception
                clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                ' If the thread has a pending abort, ResetAbort cancels it so the cleanup below
                ' can run.
                If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                    Thread.ResetAbort()
                End If
                Thread.Sleep(1000)
                SplashFrom.LoadingCircle1.Active = False
            Finally
                ' DoEvents lets pending UI messages run before the loading circle is stopped and
                ' the form is enabled again.
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
            End Try
        Finally

        End Try
    End Function


    ''' <summary>
    ''' Returns True when the effective-COA check is skipped through chkDoNotValidateEffectiveCOA or
    ''' when it passes. Each False result it reports itself has already rolled back and returned to
    ''' the import page.
    ''' </summary>
    Private Function pf_validateDefaultEffectCOAMap(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Try
            pf_validateDefaultEffectCOAMap = True
            If chkDoNotValidateEffectiveCOA.Checked = False Then
                Dim dsDefaultEffectCOACodeDescription As DataSet
                Dim iDefaultEffectCOACount As Integer
                Dim sString As String

                dsDefaultEffectCOACodeDescription = New DataSet
                iDefaultEffectCOACount = 0

                sString = ""
                ' gf_TBValideCOAMapEffectCOAMap fills the dataset and the mismatch count. A False
                ' result means no effective COA mapping exists for the period.
                If pclsWProcessTB.gf_TBValideCOAMapEffectCOAMap(sEntityCode, sPeriodCode, dsDefaultEffectCOACodeDescription, iDefaultEffectCOACount) = False Then
                    clsConnection.gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("NoEffectCOAonPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Call ShowImportTBPage()
                    Return False
                End If

                ' Any count above zero means at least one account's default mapping differs from
                ' its effective mapping.
                If iDefaultEffectCOACount > 0 Then
                    ' This call writes the mismatch report and returns its location in sString,
                    ' which the message below shows to the user.
                    pclsWProcessTB.gf_TBValideCOAMapEffectCOAMapSecond(sEntityCode, Me.txtLocation.Text, sPeriodCode, sString, dsDefaultEffectCOACodeDescription)
                    clsConnection.gf_RollbackTrans()

                    Dim sErrorMessage As String
                    sErrorMessage = "System detected that the default COA mapping is different from Effective COA Mapping. This error could occur if " & vbCrLf & _
                        " " & vbCrLf & _
                        "a) COA Mapping has been revised;" & vbCrLf & _
                        "b) The COA mapping which was intended to be effective from a particular financial period but was imported in another financial period" & vbCrLf & _
                        " " & vbCrLf & _
                        "An error report has been exported to " & sString & vbCrLf & _
                        " " & vbCrLf & _
                        "Solution: To imported revised COA Mapping in current period."

                    ' The message-key calls elsewhere in this part pass False as the last
                    ' argument. Here the full text is passed, with True.
                    gclsError.gf_ErrorHandler(sErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                    Call ShowImportTBPage()
                    Return False
                End If
            End If

        Catch ex As Exception
            ' An exception returns False without a rollback or page switch.
            pf_validateDefaultEffectCOAMap = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the selections, the source file, the year lock and the import rules, then decides
    ''' which page comes next. It returns False when a check fails or the user cancels a next-period
    ''' prompt. Cancelling at the duplicate prompt still returns True but goes back to the import
    ''' page.
    ''' </summary>
    Private Function ProcessImportTB() As Boolean

        Dim bCheckTBDuplicate As Boolean
        Dim drMsg As DialogResult
        ProcessImportTB = True

        If pclsWProcessTB.gf_Validate(Me.ErrorProvider, Me.cboPeriod, Me.cboEntity, Me.txtLocation, Me.rbtnTBRawData.Checked, Me.txtCurRate) = False Then
            ProcessImportTB = False
            Exit Function
        Else
            ' The raw-data option needs no file, so the file-existence and segment-YTD checks run
            ' only when a file is imported.
            If Me.rbtnTBRawData.Checked = False Then
                If clsExtended.gf_DetermineIfFileExists(Me.txtLocation.Text, Me.ErrorProvider, Me.btnBrowse, "") = False Then
                    ProcessImportTB = False
                    Exit Function
                End If
            End If

            ' A locked year stops the import before any duplicate or next-period prompts.
            If clsData.gf_ValidateYearLock(Me.cboPeriod, False) = False Then
                ProcessImportTB = False
                Exit Function
            End If
            If pclsWProcessTB.gf_ValidateImportTB(Me.cboEntity.Text("Fin_Entity_Main_Code"), Me.cboPeriod.Text("Fin_Period_Code"), 1, False, "", Me.rbtnTBRawData.Checked) = False Then
                ProcessImportTB = False
                Exit Function
            End If

            If Me.rbtnTBRawData.Checked = False Then
                If pclsWProcessOBTB.gf_ValidatedSegmentYTD(Me.txtLocation) = False Then
                    gclsError.gf_ErrorHandler("SubGrpFileNoYTDdata", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Call ShowImportTBPage()
                    ProcessImportTB = False
                    Exit Function

                End If
            End If

            ' When gf_VerifyNextPeriodExits returns False, the duplicate check runs directly.
            ' Otherwise the user must pass two OK/Cancel prompts before the same duplicate check.
            If pclsWProcessTB.gf_VerifyNextPeriodExits(Me.cboGroup, Me.cboEntity, Me.cboPeriod) = False Then
                bCheckTBDuplicate = pclsWProcessTB.gf_CheckDuplicateTB(Me.cboEntity, Me.cboPeriod)
                If bCheckTBDuplicate = True Then
                    drMsg = gclsError.gf_ErrorHandler("TBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If drMsg = Windows.Forms.DialogResult.OK Then
                        Call ShowTBForexPage()
                    Else
                        Call ShowImportTBPage()
                    End If
                Else
                    Call ShowTBForexPage()

                End If
            Else
                ' The user must confirm twice before a trial balance is processed in this case.
                drMsg = gclsError.gf_ErrorHandler("NextPeriodImportTB", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)

                If drMsg = Windows.Forms.DialogResult.OK Then
                    drMsg = gclsError.gf_ErrorHandler("ConfirmProcess", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If drMsg = Windows.Forms.DialogResult.OK Then
                        bCheckTBDuplicate = pclsWProcessTB.gf_CheckDuplicateTB(Me.cboEntity, Me.cboPeriod)
                        If bCheckTBDuplicate = True Then
                            drMsg = gclsError.gf_ErrorHandler("TBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                            If drMsg = Windows.Forms.DialogResult.OK Then
                                Call ShowTBForexPage()
                            Else
                                Call ShowImportTBPage()
                            End If
                        Else
                            Call ShowTBForexPage()

                        End If
                    Else
                        ProcessImportTB = False

                    End If
                Else
                    ProcessImportTB = False
                End If
            End If

        End If

    End Function
    ''' <summary>
    ''' Each Show*Page routine hides every wizard page through WizardInvisible and then shows one
    ''' group box filling the form with a transparent background.
    ''' </summary>
    Private Sub ShowImportTBPage()
        WizardInvisible()
        Dim captionImport = Me.grpImportTB
        captionImport.Visible = True
        captionImport.Dock = DockStyle.Fill
        captionImport.BackColor = Color.Transparent
        captionImport = Nothing
    End Sub
    Private Sub ShowImportStep2Page()
        WizardInvisible()
        Dim captionImport = Me.grpImportStep2
        captionImport.Visible = True
        captionImport.Dock = DockStyle.Fill
        captionImport.BackColor = Color.Transparent
        captionImport = Nothing
    End Sub
    Private Sub ShowTBForexPage()
        ' The page changes only when gf_InitializeOBTBForex reports success for the "TB" type,
        ' passing DateTime.MinValue. Otherwise the current page stays visible.
        If CBool(pclsWProcessOBTB.gf_InitializeOBTBForex(Me.dgvTBForex, cboEntity.Text("Fin_Entity_Main_Code"), "TB", Me.rbtnTBRawData.Checked, cboPeriod.Text("Fin_Period_Code"), False, DateTime.MinValue)) Then

            WizardInvisible()
            Dim captionTBForex = Me.grpbTBForex
            captionTBForex.Visible = True
            captionTBForex.Dock = DockStyle.Fill
            captionTBForex.BackColor = Color.Transparent
            captionTBForex = Nothing
        End If
    End Sub
    Private Sub ShowProgressPage()
        WizardInvisible()
        Dim captionProgress = Me.grpProgress
        captionProgress.Visible = True
        captionProgress.Dock = DockStyle.Fill
        captionProgress.BackColor = Color.Transparent
        captionProgress = Nothing
    End Sub

    ''' <summary>
    ''' Returns to the import page by the same steps as ShowImportTBPage.
    ''' </summary>
    Private Sub btnErrorList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorList.Click
        WizardInvisible()
        Dim captionImport = Me.grpImportTB
        captionImport.Visible = True
        captionImport.Dock = DockStyle.Fill
        captionImport.BackColor = Color.Transparent
        captionImport = Nothing
    End Sub

    ''' <summary>
    ''' Prepares the lookup for the column being edited. When the row's rate in cell 5 is empty or
    ''' zero, it fills in txtCurRate if that rate is above zero.
    ''' </summary>
    Private Sub dgvTBForex_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTBForex.CellBeginEdit
        Try
            If dgvTBForex.SelectedCells.Count > 0 Then

                pclsWProcessOBTB.gf_DatagridLookupColumn(Me.dgvTBForex, Me.dgvTBForex.SelectedCells(0).ColumnIndex, Me.cboEntity)

                ' IsDBNumberNull lets an empty rate cell count as zero, so a new row picks up the
                ' form's current rate.
                If clsExtended.IsDBNumberNull(dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value) = 0 Then
                    If Me.txtCurRate.Text > 0 Then
                        dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = Me.txtCurRate.Text
                    End If
                Else
                    dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value = dgvTBForex.Rows(dgvTBForex.SelectedCells(0).RowIndex).Cells(5).Value
                End If
            Else
                ' With no selected cell there is no row to prepare, so the edit is cancelled.
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' After an edit, clears the first selected cell's error text, fills the account description
    ''' for the edited column, and recalculates the row's converted amounts.
    ''' </summary>
    Private Sub dgvTBForex_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellEndEdit

        If Me.dgvTBForex.SelectedCells.Count > 0 Then
            Me.dgvTBForex.SelectedCells(0).ErrorText = ""

            pclsWProcessOBTB.gf_GetChartOfAccDesc(Me.dgvTBForex, e.ColumnIndex)
            Call ForexComputation(e.RowIndex)

        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same refresh as ending an edit, so values stay in step even when no
    ''' edit event fires.
    ''' </summary>
    Private Sub dgvTBForex_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellLeave
        Call dgvTBForex_CellEndEdit(sender, e)
    End Sub
    ''' <summary>
    ''' Converts the row's debit (cell 3) and credit (cell 4) with the rate in cell 5 into cells 6
    ''' and 7. For example, a debit of 1000 at rate 3.5 gives 3500 in cell 6.
    ''' </summary>
    Private Sub ForexComputation(ByVal iRows As Integer)

        ' Amounts and rates are computed only when column 2 is non-empty. Otherwise the rate and
        ' the converted cells are reset to 0.
        If clsExtended.IsDBStrNull(dgvTBForex.Rows(iRows).Cells(2).Value) > "" Then
            ' A zero or negative amount is cleared. CDbl(Nothing) below then turns it into 0, so a
            ' credit of -50 shows as a formatted zero.
            If clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) <= 0 Then
                dgvTBForex.Rows(iRows).Cells(3).Value = Nothing
            End If

            If clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) <= 0 Then
                dgvTBForex.Rows(iRows).Cells(4).Value = Nothing
            End If
            ' Debit and credit are shown in FinmergeDecimalFormat, while the converted amounts use
            ' FinmergeIntegerFormat.
            dgvTBForex.Rows(iRows).Cells(3).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(3).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            dgvTBForex.Rows(iRows).Cells(4).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(4).Value), pclsWProcessOBTB.FinmergeDecimalFormat)

            dgvTBForex.Rows(iRows).Cells(6).Value = Format((clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) * clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value)), pclsWProcessOBTB.FinmergeIntegerFormat)
            dgvTBForex.Rows(iRows).Cells(7).Value = Format((clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) * clsExtended.IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value)), pclsWProcessOBTB.FinmergeIntegerFormat)

        Else
            dgvTBForex.Rows(iRows).Cells(5).Value = 0
            dgvTBForex.Rows(iRows).Cells(6).Value = 0
            dgvTBForex.Rows(iRows).Cells(7).Value = 0

        End If


    End Sub
    ''' <summary>
    ''' The exchange-difference panel is visible only while the pointer is over txtExcDiff.
    ''' </summary>
    Private Sub txtExcDiff_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcDiff.MouseHover

        Me.pnlShowExcDiff.Visible = True

    End Sub

    Private Sub txtExcDiff_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcDiff.MouseLeave
        Me.pnlShowExcDiff.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the OCI report for the chosen entity and period and passes this form along with them.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender) Handles btnReport.Click
        pclsWProcessTB.gf_InitializeOCIReport(Me.cboEntity, Me.cboPeriod, Me)
    End Sub
    Private Sub btnExportExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        Dim sFileType As String

        ' The file-type test matches the one that set this button's caption during import, so the
        ' caption and the action agree.
        sFileType = pclsWProcessTB.gf_GetImportFileType(Me.txtLocation.Text)

        Select Case sFileType
            Case "Fingroup.bz"
                Dim fdlg As New FolderBrowserDialog

                clsExtended.CheckFolderExists(sConsoleDefaultDir)
                fdlg.RootFolder = System.Environment.SpecialFolder.Desktop

                Dim sPath As String
                sPath = ""
                ' A new FolderBrowserDialog starts with an empty SelectedPath, so the dialog opens
                ' at sConsoleDefaultDir.
                If fdlg.SelectedPath = "" Then
                    fdlg.SelectedPath = sConsoleDefaultDir
                Else
                    fdlg.SelectedPath = fdlg.SelectedPath
                End If

                If fdlg.ShowDialog = DialogResult.OK Then
                    sPath = fdlg.SelectedPath

                    pclsWProcessTB.gf_LoadReport(Me.cboEntity, sPath, Me.dgvErrorList, True, False)

                Else
                    Exit Sub

                End If
            Case Else
                ' For other file types the report is written against the imported file's own path,
                ' with the fourth argument False instead of True.
                pclsWProcessTB.gf_LoadReport(Me.cboEntity, Me.txtLocation.Text, Me.dgvErrorList, False, False)
        End Select

    End Sub

    Private Sub btnPosting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosting.Click
        ' Posts the equity movement from both grids and the current rate, using the "TB" type for
        ' the selected entity and period.
        pclsWProcessOBTB.gs_PostEquityMovement(Me.dgvTBForexImported, Me.dgvTBForex, Me.txtCurRate, "TB", cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
    End Sub

    Private Sub btnExportEquityMov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportEquityMov.Click
        Dim fdlg As New FolderBrowserDialog

        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        fdlg.RootFolder = System.Environment.SpecialFolder.Desktop

        Dim sPath As String
        sPath = ""
        ' As in btnExportExcel_Click, the dialog opens at sConsoleDefaultDir. Cancelling it writes
        ' no report.
        If fdlg.SelectedPath = "" Then
            fdlg.SelectedPath = sConsoleDefaultDir
        Else
            fdlg.SelectedPath = fdlg.SelectedPath
        End If

        If fdlg.ShowDialog = DialogResult.OK Then
            sPath = fdlg.SelectedPath

            pclsWProcessTB.gf_LoadEquityMovReport(Me.cboEntity, sPath, Me.dgvTBForex, Me.dgvTBForexImported, "MTB")

        Else
            Exit Sub

        End If

    End Sub


    ''' <summary>
    ''' All three import-method radio buttons call ps_ImportMethodHandles. Switching options raises
    ''' CheckedChanged on both the button that clears and the one that becomes checked, so it runs
    ''' twice per switch.
    ''' </summary>
    Private Sub rbtnExcelFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExcelFile.CheckedChanged
        ps_ImportMethodHandles()
    End Sub

    Private Sub rbtnTBRawData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnTBRawData.CheckedChanged
        ps_ImportMethodHandles()

    End Sub

    Private Sub rbtnSubGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSubGroup.CheckedChanged
        ps_ImportMethodHandles()

    End Sub


End Class
