' Imports a disposal trial balance from Excel, validates it and previews its non-zero balances in
' the imported forex grid, then switches wizard pages. The import runs on the UI thread with the
' form disabled, while a background thread runs BackgroundProcessBar. Each page helper calls
' WizardInvisible first to hide all eight group boxes, then docks and shows one. The remaining
' handlers toggle the pre-acquisition option panels and pass the form's grids and entity to the
' report exporters.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeControl
Imports DrateTix
Imports DrateTix.clsExtend
Imports ValsaNo
Imports MelbeTor

Partial Public Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The work runs inside a transaction begun after the form is disabled. Each exit path that
    ''' this method handles calls gf_RollbackTrans, so the grid keeps the result after the
    ''' transaction is undone.
    ''' </summary>
    Private Function ImportTrialBalanceExcel() As Boolean
        'Purpose : To read the Trial Balance Template after select the file location 
        'And store into dataset
        Dim lstrEntity As String
        Dim lstrPeriod As String
        Dim lthreadProcessBar As Threading.Thread
        Dim lRowCOADisposal() As DataRow
        Dim lintCount As Integer

        Dim lds As DataSet
        Dim lstrSource As String

        Try
            lthreadProcessBar = Nothing
            lthreadProcessBar = New Threading.Thread(AddressOf BackgroundProcessBar)
            'Change the cursor 
            Cursor = Cursors.WaitCursor
            ' IsBackground lets the process exit even if the progress thread is still running.
            lthreadProcessBar.Priority = Threading.ThreadPriority.Highest
            lthreadProcessBar.IsBackground = True
            lthreadProcessBar.Start()

            Me.dgvTBForexImported.Rows.Clear()
            ' The form is disabled so the user cannot act during the import. The Finally block
            ' re-enables it on every exit.
            Me.Enabled = False

            gf_BeginTrans()

            lstrEntity = cboEntity.Text("Fin_Entity_Main_Code")
            lstrPeriod = gf_Period(dtpDate.Value)
            ' Both clears run for the same entity and period before the import, inside the
            ' transaction begun above.
            pclsWProcessDisposalTB.gf_ClearDuplicateNormalMonthTB(lstrEntity, lstrPeriod)

            pclsWProcessDisposalTB.gf_ClearDuplicateTB(lstrEntity, dtpDate, lstrPeriod, "", "")

            ' The mode string comes from the radio button. If rbtnNewAcq is checked, "NewDisposal"
            ' is passed; otherwise "AddDisposal" is passed. The same rule is used again for the
            ' retained-earnings check below. On failure the transaction is rolled back and the
            ' wizard returns to the import page.
            If pclsWProcessDisposalTB.gf_ImportDisposalTrialBalance(txtLocation, lstrEntity, dtpDate, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal"), cboEntityInvestInfo, txtCurRate, txtPLCurRate, lExcelDataset) = False Then
                gf_RollbackTrans()
                ShowImportTBPage()
                Exit Function
            End If

            If Not (lExcelDataset Is Nothing) Then
                lstrSource = ""
                lds = New Data.DataSet
                ' If validation fails, the error list page replaces the wizard, and its export
                ' button lets the user save dgvErrorList through gf_LoadReport.
                If pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvErrorList, lstrEntity, Label19) = False Then
                    gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardInvisible()
                    Me.btnExportExcel.Visible = True
                    gf_RollbackTrans()
                    With grpErrorList
                        .Visible = True
                        .Dock = System.Windows.Forms.DockStyle.Fill
                        .BackColor = System.Drawing.Color.Transparent
                    End With
                    Exit Function
                End If

                Me.btnExportExcel.Visible = False
                ' This second check runs only after validation passes. On failure it shows the
                ' "TBNoRE" message and returns to the import page.
                If pclsWProcessDisposalTB.gf_ValidateDispTBExcelFileGotRE(lstrEntity, lstrPeriod, IIf(rbtnNewAcq.Checked = True, "NewDisposal", "AddDisposal")) = False Then
                    gf_RollbackTrans()
                    gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    ShowImportTBPage()
                    Exit Function
                End If

                ' This call fills lds, whose first table supplies the preview rows.
                pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvTBForex, lstrEntity, lstrPeriod, Nothing, "DISPOSE", False, lds, True)

                ' The filter keeps a row when either side is non-zero, sorted by COA_Code. For
                ' example, a row with Debit 0 and Credit 150 is kept, but Debit 0 and Credit 0 is
                ' dropped.
                lRowCOADisposal = lds.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")

                If Not (lds Is Nothing) Then
                    Me.dgvTBForexImported.AllowUserToAddRows = True
                    Me.dgvTBForexImported.Rows.Clear()
                    ' The grid was cleared just before, so each added row lands at index
                    ' lintCount. Column 0 is left empty.
                    For lintCount = 0 To lRowCOADisposal.Length - 1
                        With Me.dgvTBForexImported
                            .Rows.Add()
                            .Rows(lintCount).Cells(1).Value = IsDBStrNull(lRowCOADisposal(lintCount).Item("COA_Code"))
                            .Rows(lintCount).Cells(2).Value = lRowCOADisposal(lintCount).Item(3).ToString
                            ' Item 1 and item 2 go into cells 3 and 4, formatted to five decimal
                            ' places before gf_NumBoxFormatNumber is applied.
                            .Rows(lintCount).Cells(3).Value = gf_NumBoxFormatNumber(Microsoft.VisualBasic.FormatNumber(IsDBNumberNull(lRowCOADisposal(lintCount).Item(1).ToString), 5, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                            .Rows(lintCount).Cells(4).Value = gf_NumBoxFormatNumber(Microsoft.VisualBasic.FormatNumber(IsDBNumberNull(lRowCOADisposal(lintCount).Item(2).ToString), 5, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                        End With
                    Next
                End If

                Me.dgvTBForexImported.AllowUserToAddRows = False


                ' Clearing the field means a later import cannot reuse this dataset.
                lExcelDataset = Nothing
                Threading.Thread.Sleep(1000)
                gf_RollbackTrans()
            End If

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            ' If an abort was requested on this thread, ResetAbort cancels it so the Finally block
            ' and the caller continue normally.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
        Finally
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            ' The loading indicator is switched off on every exit, and DoEvents lets the form
            ' repaint before it is re-enabled.
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
        End Try
    End Function

    Private Sub ShowProgressPage()
        WizardInvisible()
        With grpProgress
            .Visible = True
            .Dock = System.Windows.Forms.DockStyle.Fill
            .BackColor = System.Drawing.Color.Transparent
        End With
    End Sub

    Private Sub ShowImportTBPage()
        WizardInvisible()
        With grpImportTB
            .Visible = True
            .Dock = System.Windows.Forms.DockStyle.Fill
            .BackColor = System.Drawing.Color.Transparent
        End With
    End Sub

    Private Sub ShowImportPreAcq()
        WizardInvisible()
        With grpImportPreAcq
            .Visible = True
            .Dock = System.Windows.Forms.DockStyle.Fill
            .BackColor = System.Drawing.Color.Transparent
        End With
    End Sub

    Private Sub ShowTBForexPage()
        WizardInvisible()
        With grpbTBForex
            .Visible = True
            .Dock = System.Windows.Forms.DockStyle.Fill
            .BackColor = System.Drawing.Color.Transparent
        End With
    End Sub

    ''' <summary>
    ''' Each page is hidden here, so the Show helpers leave exactly one page visible. Any validation
    ''' marks on the error provider are cleared too.
    ''' </summary>
    Private Sub WizardInvisible()
        grpIntro.Visible = False
        grpImportTB.Visible = False
        grpProgress.Visible = False
        grpFinished.Visible = False
        grpbTBForex.Visible = False
        grpErrorList.Visible = False
        grpImportPreAcq.Visible = False
        grpbPreAcqDateList.Visible = False

        ErrorProvider.Clear()

    End Sub

    ''' <summary>
    ''' One handler serves both radio buttons. It first hides all four panels and unchecks
    ''' chkImportPreAcq, then applies the chosen option. Delete shows only the entity panel and
    ''' checks the box. Import also shows the location and pre-acquisition panels. If neither button
    ''' is checked, everything stays hidden.
    ''' </summary>
    Private Sub rbtnDeletePreAcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDeletePreAcq.CheckedChanged, rbtnImportPreAcq.CheckedChanged
        ErrorProvider.Clear()
        pnlEntity.Visible = False
        pnlExchangeDiff.Visible = False
        pnlImportLocation.Visible = False
        pnlPreAcq.Visible = False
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
            chkImportPreAcq.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' This returns from the error list to the import page, with the same effect as
    ''' ShowImportTBPage.
    ''' </summary>
    Private Sub btnErrorList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorList.Click
        WizardInvisible()

        With grpImportTB
            .Visible = True
            .Dock = System.Windows.Forms.DockStyle.Fill
            .BackColor = System.Drawing.Color.Transparent
        End With
    End Sub


    Private Sub btnExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click
        ' The error grid is exported using the entity and the Excel path the user chose for
        ' import.
        pclsWProcessTB.gf_LoadReport(cboEntity, txtLocation.Text, dgvErrorList, False, False)
    End Sub

    Private Sub btnExportEquityMov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportEquityMov.Click
        Dim fdlg As New FolderBrowserDialog
        Dim lstrLocation As String = ""

        fdlg.ShowDialog(Me)
        ' The report runs only when the dialog returned a folder.
        If fdlg.SelectedPath > "" Then
            lstrLocation = fdlg.SelectedPath
            ' Both forex grids, the calculated one and the imported one, go to the equity movement
            ' report with the "Disp" mode.
            pclsWProcessTB.gf_LoadEquityMovReport(cboEntity, lstrLocation, dgvTBForex, dgvTBForexImported, "Disp")
        End If
    End Sub
End Class
