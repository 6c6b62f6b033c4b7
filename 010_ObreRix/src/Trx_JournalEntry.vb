' Drives a journal entry form's toolbar actions: moving up and down through the summary grid,
' printing, and loading, saving or editing recurring templates. When gf_NavigateRecord returns Yes
' for the current dirty flag, the up and down buttons first check security, validate, save through
' pclsJournal and reset the form; any other result moves without saving. NavigateUp and
' NavigateDown share iCurRow, sFinCode, mblnDirty and DeleteDirty with the rest of the form.
' bIsLoadForm is set True around each initialize or retrieve call and set False after it. Clicking
' the first tab resets the form and reapplies the saved filter text to the summary table.
#Region "Imports"
Imports DrateTix
Imports FMergeBusiness.clsData

Imports MelbeTor
Imports FMergeBusiness
#End Region
Partial Public Class Trx_JournalEntry
    Inherits bsForm

#Region "Toolbar Event"
    ''' <summary>
    ''' A failed security check or validation ends the method with no move. A failed save closes the
    ''' segment form and stays on the current record.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnUp_Click()

        ' Any result other than Yes, including No, skips the whole save block and goes straight to
        ' NavigateUp.
        If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            With pclsJournal
                ' For a new record (empty sFinCode), gf_Validate is passed 0 in place of the code.
                If .gf_ValidateUserSecurities("JournalEntry", True) Then
                    '    Save button has to be clicked to intialize the data
                    If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, _
                                fMdiForm.ErrorProvider, txtJournalNo, dtpDate, chkSegment, cboAggregate, _
                                IIf(sFinCode = "", 0, sFinCode), "", chkAutoReversal.Checked, chkReclassType.Checked) Then

                        'segment
                        frmJournalEntrySegment.blnSegmet = False
                        ' The segment form is hidden rather than closed after getSegmentForm, and
                        ' its dgvDetailsSegment grid is passed to the full gf_SaveRecord call
                        ' below.
                        If chkSegment.Checked Then
                            getSegmentForm()
                            frmJournalEntrySegment.Hide()
                            Me.Refresh()
                        End If
                        'need to populate this so when adding new segemnt to change the aggregate boolean value
                        If sFinCode <> "" Then
                            ' blnSegmet was reset to False above. It becomes True again only for
                            ' an existing record without the segment box when
                            ' gf_CheckExistingGotInterIntra returns True.
                            If chkSegment.Checked = False Then
                                If pclsJournal.gf_CheckExistingGotInterIntra(sFinCode) Then
                                    frmJournalEntrySegment.blnSegmet = True
                                End If
                            End If
                        End If
                        ' An existing record whose aggregate combo is disabled is saved from just
                        ' the journal number and code. Every other case, including a new record,
                        ' goes to the full overload that takes all the detail controls.
                        If sFinCode <> "" And cboAggregate.Enabled = False Then
                            If .gf_SaveRecord(txtJournalNo, sFinCode, Me.Name) Then
                                blnSaveSucess = True
                            Else
                                blnSaveSucess = False
                            End If
                        Else
                            If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, _
                                                txtRemarks, chkIncludeSegment, txtJournalNo, txtAggregate, _
                                                chkSegment, frmJournalEntrySegment.blnSegmet, _
                                                frmJournalEntrySegment.dgvDetailsSegment, cboAggregate, _
                                                chkIsGroup, chkReminder, chkAutoReversal, _
                                                fMdiForm.ErrorProvider, chkReclassType, Me.Name) Then
                                blnSaveSucess = True
                            Else
                                blnSaveSucess = False
                            End If
                        End If
                        ' On success, the form is cleared and reinitialized here, and NavigateUp
                        ' then clears and reinitializes it again before loading the previous row.
                        If blnSaveSucess Then
                            frmJournalEntrySegment.Close()

                            .gf_ClearForm(Me)
                            ClearForm()

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                                              cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            cboInvestingCo.Focus()
                            tabInfomation.SelectTab("tabpDetails")

                            NavigateUp()
                        Else
                            frmJournalEntrySegment.Close()
                        End If

                    End If
                End If
            End With
        Else
            NavigateUp()
        End If

    End Sub
    ''' <summary>
    ''' Same flow as the up button, step for step, except that it ends in NavigateDown.
    ''' </summary>
    Public Overridable Sub tlbBsForm_ToolBarbtnDown_Click()
        If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
            With pclsJournal
                If .gf_ValidateUserSecurities("JournalEntry", True) Then
                    '    Save button has to be clicked to intialize the data
                    If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, _
                                fMdiForm.ErrorProvider, txtJournalNo, dtpDate, chkSegment, cboAggregate, _
                                IIf(sFinCode = "", 0, sFinCode), "", chkAutoReversal.Checked, chkReclassType.Checked) Then

                        'segment
                        frmJournalEntrySegment.blnSegmet = False
                        If chkSegment.Checked Then
                            getSegmentForm()
                            frmJournalEntrySegment.Hide()
                            Me.Refresh()
                        End If
                        'need to populate this so when adding new segemnt to change the aggregate boolean value
                        If sFinCode <> "" Then
                            If chkSegment.Checked = False Then
                                If pclsJournal.gf_CheckExistingGotInterIntra(sFinCode) Then
                                    frmJournalEntrySegment.blnSegmet = True
                                End If
                            End If
                        End If
                        If sFinCode <> "" And cboAggregate.Enabled = False Then
                            If .gf_SaveRecord(txtJournalNo, sFinCode, Me.Name) Then
                                blnSaveSucess = True
                            Else
                                blnSaveSucess = False
                            End If
                        Else
                            If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, _
                                                txtRemarks, chkIncludeSegment, txtJournalNo, txtAggregate, _
                                                chkSegment, frmJournalEntrySegment.blnSegmet, _
                                                frmJournalEntrySegment.dgvDetailsSegment, cboAggregate, _
                                                chkIsGroup, chkReminder, chkAutoReversal, _
                                                fMdiForm.ErrorProvider, chkReclassType, Me.Name) Then
                                blnSaveSucess = True
                            Else
                                blnSaveSucess = False
                            End If
                        End If
                        If blnSaveSucess Then
                            frmJournalEntrySegment.Close()

                            .gf_ClearForm(Me)
                            ClearForm()

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                                              cboPeriod, cboAggregate)
                            bIsLoadForm = False
                            cboInvestingCo.Focus()
                            tabInfomation.SelectTab("tabpDetails")

                            NavigateDown()
                        Else
                            frmJournalEntrySegment.Close()
                        End If

                    End If
                End If
            End With
        Else
            NavigateDown()
        End If
    End Sub

    ''' <summary>
    ''' The report is built only when gf_ValidateViewOnlyForm passes for UserGroupId. Datatable is
    ''' called before GenerateReport fills the data from the form controls and gf_ProcessReport
    ''' shows it in a new Rpt_Container.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnPrint_Click()
        Try

            With pclsJournal
                If .gf_ValidateViewOnlyForm("JournalEntry", UserGroupId) = True Then
                    .Datatable()
                    .GenerateReport(dgvDetails, cboInvestingCo, cboEntity, txtJournalNo, dtpDate, cboAggregate, _
                                     chkIsGroup, txtRemarks, txtAggregate)
                    .gf_ProcessReport(fMdiForm.ErrorProvider, mdiMain, New Rpt_Container)
                End If
            End With

        Catch err As Exception
            ' Any error while building or showing the report is shown to the user, and the main
            ' window cursor is set back to default.
            mdiMain.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(err, True)
        End Try
    End Sub
    ''' <summary>
    ''' The template dialog opens in use mode with its code cleared first. A non-empty code after
    ''' ShowDialog returns therefore means the user picked a template.
    ''' </summary>
    Public Overridable Sub tlbBsForm_UseRecurringMenuItem_Click()
        With pclsJournal
            If .gf_ValidateBatchProcessUserSecurities("JournalEntry") Then
                Dim oRecurring As New Trx_JournalEntry_Template
                With oRecurring
                    .blnUseRecuring = True
                    .sUseRecuringFinTemplateCode = ""
                    .ShowDialog()

                    If .sUseRecuringFinTemplateCode <> "" Then

                        ' bIsLoadForm stays True across clearing, initializing and
                        ' gf_RetrieveRecord, and is set False only before the totals are
                        ' recalculated.
                        bIsLoadForm = True
                        pclsJournal.gf_ClearForm(Me)
                        ClearForm()
                        pclsJournal.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                                                    cboPeriod, cboAggregate)

                        pclsJournal.gf_RetrieveRecord(.sUseRecuringFinTemplateCode, chkIncludeSegment, cboInvestingCo, cboEntity, txtAggregate, _
                          dgvDetails, cboAggregate, chkIsGroup, txtRemarks, chkSegment, chkReminder, _
                          chkAutoReversal, chkReclassType)

                        bIsLoadForm = False

                        pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
                        cboInvestingCo.Focus()
                        ' The lines loaded from the template are not saved yet, so the dirty flag
                        ' is set. The next gf_NavigateRecord call then receives Modified.Yes.
                        mblnDirty = Modified.Yes
                        .Close()
                    End If
                End With
                ' Dispose runs whether or not a template was chosen. When one was chosen, it
                ' follows the Close call above.
                oRecurring.Dispose()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Nothing is shown unless the template class's gf_Validate accepts the company, entity,
    ''' totals, grid and aggregate. The dialog is built from the live form controls, with Nothing as
    ''' the last argument.
    ''' </summary>
    Public Overridable Sub tlbBsForm_SaveRecurringMenuItem_Click()
        With pclsJournalTemplate
            If .gf_Validate(fMdiForm.ErrorProvider, cboInvestingCo, cboEntity, txtTotalDebit, txtTotalCredit, dgvDetails, cboAggregate) Then
                Dim oSaveRecurring As New Trx_JournalEntry_SaveRecurring(cboInvestingCo, cboEntity, _
                    chkIncludeSegment, txtAggregate, dgvDetails, cboAggregate, chkIsGroup, txtRemarks, chkSegment, _
                                chkReminder, chkAutoReversal, chkReclassType, Nothing)
                With oSaveRecurring
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                    .Dispose()
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' The template dialog is opened without setting blnUseRecuring, unlike the use-recurring path,
    ''' and nothing is read back from it.
    ''' </summary>
    Public Overridable Sub tlbBsForm_EditRecurringMenuItem_Click()
        Dim oEditRecurring As New Trx_JournalEntry_Template
        oEditRecurring.ShowDialog()
        oEditRecurring.Dispose()
    End Sub
#End Region

#Region "Customization Function"
    ''' <summary>
    ''' Loads the summary row above iCurRow. For example, with iCurRow 3, sFinCode comes from row 2,
    ''' cell 0, and iCurRow becomes 2. At row 0 nothing happens.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                pclsJournal.gf_ClearForm(Me)
                ClearForm()

                bIsLoadForm = True
                pclsJournal.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                                             cboPeriod, cboAggregate)
                bIsLoadForm = False

                ' sFinCode is assigned before RetrieveFormData is called. iCurRow changes only
                ' after the load succeeds, so an exception leaves iCurRow unchanged while sFinCode
                ' may already hold the new row's code.
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value
                bIsLoadForm = True
                Me.RetrieveFormData()
                bIsLoadForm = False
                ' After a load, DeleteDirty is set to 1 and mblnDirty to No, so the freshly loaded
                ' record counts as unmodified.
                DeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow -= 1
            End If
        Catch err As Exception
            ' Resets the flag so an exception inside RetrieveFormData does not leave bIsLoadForm
            ' True.
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(err, True)
        End Try

    End Sub
    Private Sub NavigateDown()
        Try
            ' The last valid index is Rows.Count - 1. With 5 rows and iCurRow 4, nothing happens.
            ' With an empty grid the test becomes iCurRow < -1 and is False.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                pclsJournal.gf_ClearForm(Me)
                ClearForm()

                bIsLoadForm = True
                pclsJournal.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                                             cboPeriod, cboAggregate)
                bIsLoadForm = False

                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value
                bIsLoadForm = True
                Me.RetrieveFormData()
                bIsLoadForm = False
                DeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow += 1
            End If
        Catch err As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(err, True)
        End Try
    End Sub
    ''' <summary>
    ''' The first tab resets the form and reapplies lFilter. Any other tab saves the summary's
    ''' filter label text into lFilter, so it can be reapplied when the user returns to the first
    ''' tab.
    ''' </summary>
    Public Overridable Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer
        If tabInfomation.SelectedIndex = 0 Then
            With pclsJournal
                .gf_ClearForm(Me)
                ClearForm()

                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, _
                              cboPeriod, cboAggregate)

                ' Both check boxes are re-enabled after gf_IntializeForm and before bIsLoadForm
                ' goes back to False.
                chkAutoReversal.Enabled = True
                chkReclassType.Enabled = True
                bIsLoadForm = False
            End With

            fMdiForm.ErrorProvider.Clear()
            mblnDirty = Modified.No
            DeleteDirty = 0

            ' An empty lFilter or the dotted literal means no filter, and the summary is left as
            ' it is.
            If lFilter = "" Or lFilter = ".........." Then Exit Sub
            dtTable = dgvSummary.dgvData.DataSource
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter
            ' Columns 0 and Count - 1 are skipped. Each string column's filter replaces the one
            ' before rather than adding to it. The escaping doubles single quotes and brackets [,
            ' * and %, so O'Brien 5% becomes O''Brien 5[%] and matches literally.
            For index = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(index).DataType.Equals(GetType(System.String)) Then
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(index).ColumnName & " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                ' The loop stops at the first column with MaxLength > 0 whose filter leaves at
                ' least one row. If none does, the filter set before the loop is put back.
                If dtTable.Columns(index).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then
                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
            Next
            ' If the loop runs to the end without Exit For, index finishes at Count - 1, which is
            ' greater than Count - 2, so the earlier filter is restored. With fewer than 3 columns
            ' the loop never runs, index stays 1, and the test is also True.
            If index > dtTable.Columns.Count - 2 Then dtTable.DefaultView.RowFilter = sRowFilter
        Else
            cboInvestingCo.Focus()
            mblnDirty = Modified.No
            lFilter = dgvSummary.lblFilter.Text
        End If
    End Sub

#End Region

End Class
