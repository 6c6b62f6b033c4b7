' Runs the segment-discontinue wizard on this form: generating a discontinued-segment import,
' reversing existing segments, and switching the selection page's panels. The first generation
' stage validates the spreadsheet, then, inside one database transaction, clears earlier entries
' per period, imports the rows, checks accounts, segments and balances, and writes the
' segment-specific detail before committing. The second stage opens its own transaction to post
' the segment under a journal number, reusing the segment table the first stage filled. Any failed
' check rolls back and sends the wizard to the selection or error-list page, and progress bars
' advance one step per stage before being reset.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class W_SegmentDiscontinue
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' First generation stage. Failures that fill dgvErrorList (record, account and segment
    ''' validation, and the segment-specific writers) go to the error-list page, while failures in
    ''' clearing, importing or balancing return to the selection page.
    ''' </summary>
    Private Sub gf_GenerateSegmentDiscontinue()
        Dim llngRowIndex As Integer
        Dim llngLoop As Integer
        Dim lstrJournalNo As String
        Dim ldtbPeriod As DataTable
        Dim ldtsPeriod As DataSet
        ' Tracks whether a transaction is open, so the Catch rolls back only when one was begun
        ' and not after the commit has already ended it.
        Dim blnInTrans As Boolean = False
        Try
            ProgressBarImport.Value = ProgressBarImport.Value + 1
            ' dtblSegment is recreated on every run and passed to each later call, including the
            ' second stage, so both stages work from the same table.
            dtblSegment = New DataTable
            llngRowIndex = 0
            ' Validation runs before any transaction is opened, so a failure here leaves without
            ' needing a rollback.
            If pclsWSegmentDiscontinue.gf_ValidateRecordsBeforeImport(txtLocation, lExcelDataset, _
                                    dgvErrorList, cboEntity, rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, llngRowIndex) = False Then
                ' A row index of 1 after a failed validation sends the user back to selection
                ' instead of the error list.
                If llngRowIndex = 1 Then
                    WizardStep0.NextTo(WizardSelection)
                Else
                    WizardStep0.NextTo(WizardErrorList)
                End If
                Exit Sub
            End If

            ProgressBarImport.Value = ProgressBarImport.Value + 1
            ' Everything from here to the commit runs in one transaction, and every failure branch
            ' below rolls back before leaving.
            clsConnection.gf_BeginTrans()
            blnInTrans = True
            ' In multiple-period mode each row of the period list from gf_RetrievePeriodCount gets
            ' its own journal lookup and clear, keyed by its Fin_Period_Code. With three rows,
            ' three lookup-and-clear pairs run, and a failure on any of them rolls back the clears
            ' already done for the others.
            If chkMultiple.Checked = True Then
                ldtsPeriod = pclsWSegmentDiscontinue.gf_RetrievePeriodCount(cboPeriod)

                ' A Nothing dataset, an empty table set or zero rows skips clearing altogether and
                ' the import still goes ahead.
                If ldtsPeriod IsNot Nothing Then
                    If ldtsPeriod.Tables.Count > 0 Then
                        ldtbPeriod = ldtsPeriod.Tables(0)

                        If ldtbPeriod.Rows.Count > 0 Then
                            For llngLoop = 0 To ldtbPeriod.Rows.Count - 1
                                ' The journal number fetched for a period is handed straight to
                                ' the clear call for that same period.
                                lstrJournalNo = pclsWSegmentDiscontinue.gf_RetrieveJournalNo(cboEntity, ldtbPeriod.Rows(llngLoop).Item("Fin_Period_Code"), rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, "Multiple Period", cboPeriod.Text("Fin_Period_Code"))

                                If pclsWSegmentDiscontinue.gf_ClearDuplicateSegmentDiscontinue(cboEntity, ldtbPeriod.Rows(llngLoop).Item("Fin_Period_Code"), rbtnBusiness, rbtnCustomer, rbtnAssets, lstrJournalNo, dtblSegment, cboDescription.Text, "Multiple Period", cboPeriod.Text("Fin_Period_Code")) = False Then
                                    clsConnection.gf_RollbackTrans()
                                    pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                    WizardStep0.NextTo(WizardSelection)
                                    Exit Sub
                                End If
                            Next
                        End If
                        ldtbPeriod = Nothing
                    End If

                    ldtsPeriod = Nothing
                End If
            Else
                ' Single-period mode does the same lookup-then-clear pair once, passing the
                ' selected period's code in both period arguments.
                With pclsWSegmentDiscontinue
                    lstrJournalNo = .gf_RetrieveJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, "Single Period", cboPeriod.Text("Fin_Period_Code"))

                    If .gf_ClearDuplicateSegmentDiscontinue( _
                                                   cboEntity, cboPeriod.Text("Fin_Period_Code"), rbtnBusiness, rbtnCustomer, rbtnAssets, lstrJournalNo, _
                                                   dtblSegment, cboDescription.Text, "Single Period", cboPeriod.Text("Fin_Period_Code")) = False Then
                        clsConnection.gf_RollbackTrans()
                        pclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        WizardStep0.NextTo(WizardSelection)
                        Exit Sub
                    End If
                End With
            End If

            ProgressBarImport.Value = ProgressBarImport.Value + 1
            With pclsWSegmentDiscontinue
                ' The mode string is worked out from chkMultiple, giving "Multiple Period" or
                ' "Single Period", the same values used in the clearing calls above.
                If .gf_ImportDiscontinueSegment(cboEntity, cboPeriod, chkMultiple, txtLocation, txtCurRate, txtPLCurRate, dgvForex, lExcelDataset, rbtnBusiness, rbtnCustomer, rbtnAssets, _
                    ProgressBarImport, dtblSegment, cboDescription.Text, IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code")) = False Then
                    pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    clsConnection.gf_RollbackTrans()
                    WizardStep0.NextTo(WizardSelection)
                    Exit Sub
                End If

                ProgressBarImport.Value = ProgressBarImport.Value + 1
                ' Account and segment checks report into dgvErrorList, which is why their failures
                ' open the error-list page.
                If .gf_TBValidation(lExcelDataset, dgvErrorList, cboEntity) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardStep0.NextTo(WizardErrorList)
                    Exit Sub
                End If

                ProgressBarImport.Value = ProgressBarImport.Value + 1
                If .gf_SegmentValidation(lExcelDataset, dgvErrorList, cboEntity, rbtnBusiness, rbtnCustomer, rbtnAssets) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("ErrorSegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardStep0.NextTo(WizardErrorList)
                    Exit Sub
                End If
            End With

            ProgressBarImport.Value = ProgressBarImport.Value + 1
            ' The balance check repeats per period in multiple-period mode; the first period that
            ' fails gf_ValidationImportTB rolls back everything imported for all periods.
            If chkMultiple.Checked = True Then
                ldtsPeriod = pclsWSegmentDiscontinue.gf_RetrievePeriodCount(cboPeriod)

                If ldtsPeriod.Tables.Count > 0 Then
                    ldtbPeriod = ldtsPeriod.Tables(0)

                    If ldtbPeriod.Rows.Count > 0 Then
                        For llngLoop = 0 To ldtbPeriod.Rows.Count - 1
                            If pclsWSegmentDiscontinue.gf_ValidationImportTB(cboEntity, _
                                                                             ldtbPeriod.Rows(llngLoop).Item("Fin_Period_Code"), rbtnBusiness, _
                                                                             rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, "Multiple Period", _
                                                                             cboPeriod.Text("Fin_Period_Code")) = False Then
                                clsConnection.gf_RollbackTrans()
                                pclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                WizardStep0.NextTo(WizardSelection)
                                Exit Sub
                            End If
                        Next
                    End If
                    ldtbPeriod = Nothing
                End If

                ldtsPeriod = Nothing
            Else
                If pclsWSegmentDiscontinue.gf_ValidationImportTB(cboEntity, cboPeriod.Text("Fin_Period_Code"), rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, "Single Period", cboPeriod.Text("Fin_Period_Code")) = False Then
                    clsConnection.gf_RollbackTrans()
                    pclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    WizardStep0.NextTo(WizardSelection)
                    Exit Sub
                End If
            End If

            ProgressBarImport.Value = ProgressBarImport.Value + 1
            With pclsWSegmentDiscontinue
                ' The three radio buttons choose which segment-specific writer runs; each one that
                ' is checked is called in turn, and a failure in any rolls back the whole import.
                If rbtnBusiness.Checked = True Then
                    If .gf_ImportDiscontinueSegment_Industries(chkMultiple, lExcelDataset, cboEntity, cboPeriod, txtCurRate, txtPLCurRate, dgvForex, dtblSegment, cboDescription.Text, IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code")) = False Then
                        clsConnection.gf_RollbackTrans()
                        pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        WizardStep0.NextTo(WizardErrorList)
                        Exit Sub
                    End If
                End If

                If rbtnCustomer.Checked = True Then
                    If .gf_ImportDiscontinueSegment_Customer(chkMultiple, lExcelDataset, cboEntity, cboPeriod, txtCurRate, txtPLCurRate, dgvForex, dtblSegment, cboDescription.Text, IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code")) = False Then
                        clsConnection.gf_RollbackTrans()
                        pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        WizardStep0.NextTo(WizardErrorList)
                        Exit Sub
                    End If
                End If

                If rbtnAssets.Checked = True Then
                    If .gf_ImportDiscontinueSegment_Assets(chkMultiple, lExcelDataset, cboEntity, cboPeriod, txtCurRate, txtPLCurRate, dgvForex, dtblSegment, cboDescription.Text, IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code")) = False Then
                        clsConnection.gf_RollbackTrans()
                        pclsError.gf_ErrorHandler("TBImportFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        WizardStep0.NextTo(WizardErrorList)
                        Exit Sub
                    End If
                End If
            End With
            ' Only after every step above succeeds is the work committed. Multiple-period runs
            ' then move to the progress page with IsCancel set, while single-period runs move to
            ' the import preview page.
            clsConnection.gf_CommitTrans()
            blnInTrans = False
            ' ProgressBarCOA is the bar the second stage keeps advancing, so it is started here.
            ProgressBarCOA.Value = ProgressBarCOA.Value + 1
            If chkMultiple.Checked = True Then
                WizardStep0.NextTo(WizardProgress1)
                WizardStep0.IsCancel = True
            Else
                WizardStep0.NextTo(WizardShowImport)
            End If
            ' The import bar is reset and hidden only on success; the early exits above leave it
            ' where it stopped.
            ProgressBarImport.Value = 0
            ProgressBarImport.Visible = False
        Catch ex As Exception
            ' An error inside the transaction, such as a period list that could not be read for
            ' the balance check, undoes the run before it is reported.
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Second stage, which must follow the first because it relies on dtblSegment. In its own
    ''' transaction it fetches a journal number for the selected period and posts through
    ''' gf_ImportDisSeg; success commits and opens the balance page, failure rolls back and returns
    ''' to selection.
    ''' </summary>
    Private Sub gf_GenerateSegmentDiscontinueSec()
        Dim lstrPeriod As String
        Dim lstrJournalNo As String

        Try
            With pclsWSegmentDiscontinue
                ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                clsConnection.gf_BeginTrans()
                lstrPeriod = cboPeriod.Text("Fin_Period_Code")

                ' The mode string again comes from chkMultiple, but the period passed is always
                ' the selected one, even in multiple-period mode.
                lstrJournalNo = .gf_RetrieveJournalNo(cboEntity, lstrPeriod, rbtnBusiness, _
                                                    rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, _
                                                    IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code"))
                ' Lets the form process pending messages, so the progress bar repaints before the
                ' posting call.
                System.Windows.Forms.Application.DoEvents()

                If .gf_ImportDisSeg(cboEntity, cboPeriod.Text("Fin_Period_Code"), lstrJournalNo, rbtnBusiness, rbtnCustomer, rbtnAssets, dtblSegment, cboDescription.Text, _
                                        IIf(chkMultiple.Checked = True, "Multiple Period", "Single Period"), cboPeriod.Text("Fin_Period_Code")) = True Then
                    clsConnection.gf_CommitTrans()
                    ProgressBarCOA.Value = ProgressBarCOA.Value + 1
                    WizardStep0.NextTo(WizardShowBalance)
                Else
                    clsConnection.gf_RollbackTrans()
                    WizardStep0.NextTo(WizardSelection)
                    Exit Sub
                End If
                ' These resets run only on the success path, because the failure branch exits
                ' first.
                ProgressBarCOA.Value = 0
                ProgressBarCOA.Visible = False
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

#Region "Delete Wizard"

    ''' <summary>
    ''' Going back from the delete page returns to selection and sets IsCancel.
    ''' </summary>
    Private Sub WizardStepDelete_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStepDelete.CloseFromBack
        WizardStep0.NextTo(WizardSelection)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardStepDelete_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardStepDelete.ShowFromNext
        ' Entering the delete page fills dgvSegmentExist with segments that can be removed; if
        ' that retrieval reports failure, the wizard is sent back to selection.
        gf_RetrieveDisSeg()
    End Sub

    ''' <summary>
    ''' Going forward from the delete page moves to the progress page with IsCancel set.
    ''' </summary>
    Private Sub WizardStepDelete_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStepDelete.CloseFromNext
        WizardStep0.NextTo(WizardProgress1)
        WizardStep0.IsCancel = True
    End Sub

    Private Sub gf_RetrieveDisSeg()
        If pclsWSegmentDiscontinue.gf_RetrieveAvailableDisSegToDelete(dgvSegmentExist, cboEntity, _
                                                               cboPeriod, rbtnBusiness, rbtnCustomer, rbtnAssets) = False Then
            WizardStep0.NextTo(WizardSelection)
        End If
    End Sub

    ''' <summary>
    ''' Reverses the segments listed in dgvSegmentExist in one transaction. A commit leads to the
    ''' finished page, while a failure rolls back and returns to selection; the bar is reset on both
    ''' paths.
    ''' </summary>
    Private Sub gf_ReverseSegmentDiscontinue()
        Try
            ProgressBarCOA.Value = ProgressBarCOA.Value + 1
            clsConnection.gf_BeginTrans()
            If pclsWSegmentDiscontinue.gf_ReverseSegmentDiscontinue(cboEntity, dgvSegmentExist, _
                                        ProgressBarCOA, rbtnBusiness, rbtnCustomer, rbtnAssets) = True Then
                clsConnection.gf_CommitTrans()
                WizardStep0.NextTo(WizardFinished)
            Else
                clsConnection.gf_RollbackTrans()
                WizardStep0.NextTo(WizardSelection)
            End If
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Visible = False
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' One handler serves all three operation buttons. It first hides every optional panel and
    ''' restores the location label, text and browse button to their defaults, then shows only what
    ''' the checked option needs. Resetting first means switching options never leaves the previous
    ''' option's panels visible.
    ''' </summary>
    Private Sub rbtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDeleteSegDisC.CheckedChanged, rbtnSegDisC.CheckedChanged, rbtnExport.CheckedChanged
        ErrorProvider.Clear()
        pnlEntity.Visible = False
        pnlDescription.Visible = False
        pnllocation.Visible = False
        pnlForex.Visible = False
        pnlSegment.Visible = False
        chkMultiple.Visible = True
        lblImportLocation.Text = "Import Location"
        txtLocation.Enabled = False
        txtLocation.Text = Application.StartupPath
        btnBrowse.Visible = True

        If rbtnSegDisC.Checked = True Then
            pnlEntity.Visible = True
            pnlSegment.Visible = True
            pnllocation.Visible = True
            pnlForex.Visible = True

            ' The description panel appears, and the form is initialised from entity and period,
            ' only when both have non-blank text; otherwise the description stays hidden.
            If cboEntity.Text.Trim <> "" Then

                If cboPeriod.Text.Trim <> "" Then
                    cboDescription.Text = ""
                    pnlDescription.Visible = True
                    pclsWSegmentDiscontinue.gf_IntializeForm(cboEntity, cboPeriod, chkMultiple, cboDescription)
                End If

            End If


        End If

        If rbtnDeleteSegDisC.Checked = True Then
            pnlEntity.Visible = True
            pnlSegment.Visible = True
            pnllocation.Visible = False
            pnlForex.Visible = False
            ' Deletion works from existing segments, so the location, forex and multiple-period
            ' controls are hidden.
            chkMultiple.Visible = False
        End If

        If rbtnExport.Checked = True Then
            pnlEntity.Visible = True
            pnllocation.Visible = True
            pnlSegment.Visible = True
            pnlForex.Visible = False
            ' Export reuses the location box as a typed file name: it is enabled and cleared, and
            ' browsing is hidden.
            lblImportLocation.Text = "Template TB File Name"
            txtLocation.Enabled = True
            txtLocation.Text = ""
            btnBrowse.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the first selected cell's error text, then rewrites the values in columns 5 and 6 as
    ''' formatted numbers by passing them through IsDBNumberNull and gf_NumBoxFormatNumber. Other
    ''' columns are left as typed.
    ''' </summary>
    Private Sub dgvForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForex.CellEndEdit
        With dgvForex
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""

                If e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
                End If
            End If
        End With
    End Sub

    Private Sub dgvForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForex.CellLeave
        ' Leaving a cell runs the same logic as ending an edit, so a value is reformatted even
        ' when the cell was left without a completed edit.
        dgvForex_CellEndEdit(dgvForex, e)
    End Sub

End Class
