' Imports a trial balance from an Excel dataset into the wizard form and shows the resulting
' non-zero rows in the forex grid. A busy indicator runs on a background thread while the form is
' disabled, and a database transaction is opened before the import and validation calls on
' pclsWProcessOBTB. Every failure branch rolls that transaction back, reports an error key and
' returns the wizard to an earlier page or to the error list. The outer Finally restores the
' cursor, stops the loading circle and re-enables the form on every exit path, including the early
' Exit Function branches.
Imports System.Threading
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports MelbeTor
Imports ValsaNo
Imports System.Data
Imports clsWinAPIFunctions
Imports FMergeControl

Partial Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

#Region " Methods for BZR Import "
    Private Function ImportTrialBalanceExcel() As Boolean
        Try

            Dim strEntityCode As String, strPeriodCode As String
            Dim ThreadBgrProcess As Thread = Nothing
            Try
                ' BackgroundProcessBar runs on its own thread. IsBackground set to True means this
                ' thread alone does not keep the process running.
                ThreadBgrProcess = New Thread(AddressOf BackgroundProcessBar)
                Me.Cursor = Cursors.WaitCursor
                ThreadBgrProcess.Priority = System.Threading.ThreadPriority.Highest
                ThreadBgrProcess.IsBackground = True
                ThreadBgrProcess.Start()
                ' The form stays disabled until the outer Finally sets Enabled back to True.
                Me.Enabled = False

                strEntityCode = Me.cboEntity.Text("Fin_Entity_Main_Code")
                strPeriodCode = Me.cboPeriod.Text("Fin_Period_Code")

                ' Every database call below runs inside this transaction. Each exit path inside
                ' the inner Try rolls it back, and so does the Catch.
                clsConnection.gf_BeginTrans()

                ' The IIf on the next line always yields "NewAcq" inside this block, because
                ' rbtnNewAcq is already known to be checked here.
                If Me.chkImportPreAcq.Checked = True And Me.rbtnNewAcq.Checked = True Then
                    If pclsWProcessOBTB.gf_ClearDuplicateTB(strEntityCode, Me.chkImportPreAcq, Me.dtpDate, IIf(Me.rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), "Normal") = False Then
                        clsConnection.gf_RollbackTrans()
                        gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        ShowTBForexPage()
                        Exit Function
                    End If

                End If
                ' The IIf passes "NewAcq" when rbtnNewAcq is checked and "AddAcq" otherwise. A
                ' False result rolls back and returns to the import page without showing a message
                ' here.
                If pclsWProcessOBTB.gf_ImportTrialBalance(lExcelDataset, Me.txtLocation, strEntityCode, chkImportPreAcq, Me.dtpDate, IIf(Me.rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), _
                                                        Me.cboEntityInvestInfo.Text("InvestingCompanyCode"), _
                                                        Me.txtCurRate, Me.txtPLCurRate, "", False, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    Call ShowImportTBPage()
                    Exit Function
                End If
                If Not lExcelDataset Is Nothing Then

                    Dim strNewFileName As String = ""
                    Dim IDS As New DataSet
                    ' When this check fails, the wizard pages are hidden and the error list group
                    ' box fills the form instead.
                    If pclsWProcessOBTB.gf_TBValidation(Me.dgvImportedTB, lExcelDataset, Me.dgvErrorList, strEntityCode, Label19) = False Then
                        gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        WizardInvisible()
                        clsConnection.gf_RollbackTrans()
                        ' The export button caption depends on the file type. For example, a file
                        ' type of "Fingroup.bz" gives "Export to Excel", and any other type gives
                        ' "Update to Excel".
                        Select Case pclsWProcessTB.gf_GetImportFileType(Me.txtLocation.Text)
                            Case "Fingroup.bz"
                                Me.btnExportExcel.Text = "Export to Excel"
                            Case Else
                                Me.btnExportExcel.Text = "Update to Excel"
                        End Select
                        Me.btnExportExcel.Visible = True
                        With Me.grpErrorList
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                        Exit Function
                    Else
                        Me.btnExportExcel.Visible = False
                        ' With pre-acquisition import checked, the acquisition variant of the file
                        ' check is used, together with the chosen investing company. Otherwise the
                        ' plain entity and period check is used.
                        If Me.chkImportPreAcq.Checked = True Then

                            If pclsWProcessOBTB.gf_ValidateAcqTBExcelFileGotRE(strEntityCode, strPeriodCode, IIf(Me.rbtnNewAcq.Checked = True, "NewAcq", "AddAcq"), Me.cboEntityInvestInfo) = False Then
                                clsConnection.gf_RollbackTrans()
                                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                Call ShowImportTBPage()
                                Exit Function
                            End If
                        Else
                            If pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(strEntityCode, strPeriodCode) = False Then
                                clsConnection.gf_RollbackTrans()
                                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                Call ShowImportTBPage()
                                Exit Function

                            End If
                        End If

                        ' IDS is filled by this call, and the grid below is built from its first
                        ' table.
                        pclsWProcessOBTB.gf_TrialBalanceValidationSec(Me.dgvTBForexImported, strEntityCode, strPeriodCode, Me.chkImportPreAcq, "OBTB", False, IDS, False)
                        ' The filter keeps only rows with a non-zero amount and sorts them by
                        ' COA_Code. For example, a row with Debit 0 and Credit 0 is dropped, while
                        ' a row with Debit 150 and Credit 0 is kept.
                        Dim strInvestCompValue As DataRow() = IDS.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
                        If Not IDS Is Nothing Then
                            With Me.dgvTBForexImported
                                ' Rows can only be added while AllowUserToAddRows is True, so it
                                ' is switched on here and switched off again after the loop.
                                .AllowUserToAddRows = True
                                .Rows.Clear()
                                .SuspendLayout()
                                With .Rows
                                    Dim i As Integer
                                    For i = 0 To strInvestCompValue.Length - 1
                                        .Add()
                                        ' Cell 0 is left untouched. Cells 1 to 4 take the code,
                                        ' column 3, column 1 and column 2 of each selected row, in
                                        ' that order.
                                        .Item(i).Cells(1).Value = clsExtended.IsDBStrNull(strInvestCompValue(i).Item("COA_Code"))
                                        .Item(i).Cells(2).Value = strInvestCompValue(i).Item(3).ToString
                                        ' FormatNumber rounds to five decimal places before the
                                        ' result is passed to gf_NumBoxFormatNumber. For example,
                                        ' 1234.5 becomes 1,234.50000 under a culture that uses
                                        ' commas for grouping.
                                        .Item(i).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(strInvestCompValue(i).Item(1).ToString), 5))
                                        .Item(i).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(strInvestCompValue(i).Item(2).ToString), 5))
                                    Next

                                    ' Posting is enabled only when at least one row has a non-zero
                                    ' debit or credit.
                                    If strInvestCompValue.Length > 0 Then
                                        Me.btnPosting.Enabled = True
                                    Else
                                        Me.btnPosting.Enabled = False
                                    End If
                                End With
                                .ResumeLayout()
                            End With
                        End If
                        dgvTBForexImported.AllowUserToAddRows = False
                    End If
                    lExcelDataset = Nothing

                    Thread.Sleep(500)
                    ' The transaction is rolled back here as well, after the grid has been filled
                    ' from IDS.
                    clsConnection.gf_RollbackTrans()
                End If
                Thread.Sleep(500)
            Catch ex As Exception
                clsConnection.gf_RollbackTrans()
                gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ' If this thread has an abort pending, ResetAbort cancels it so that execution
                ' continues after the Catch.
                If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                    Thread.ResetAbort()
                End If
                Thread.Sleep(1000)
                SplashFrom.LoadingCircle1.Active = False
            End Try
        Finally
            Me.Cursor = Cursors.Default
            ' DoEvents lets pending window messages run before the form is re-enabled.
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
        End Try
    End Function

#End Region


End Class
