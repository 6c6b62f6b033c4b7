Imports FMergeBusiness
Imports FMergeBusiness.clsData

''' <summary>
''' Key-financial journal screen. W_CopyJournalEntryData opens it by name, hands it the copied
''' journal through gf_LoadWizardResult and saves it with gf_LoadWizardResultBatch;
''' Trx_KeyFinancial_ReversalJrReminder opens it with a reversal through gf_LoadWizardSegmentResult,
''' which the user saves with the toolbar.
''' </summary>
Public Class Trx_KeyFinancial_JEntry

#Region "Private Variables"
    Private pclsTrxKeyFinancial_JEntry As New clsTrxKeyFinancial_JEntry
    Private pclsJournal As New clsJournalEntry
    Private pclsTrxReversalJournalReminder As New clsTrxReversalJournalReminder
    ''' <summary>
    ''' Code of the journal being replaced; empty for a new journal.
    ''' </summary>
    Private sFinCode As String = ""
    ''' <summary>
    ''' Journal number of the consolidation journal this one was copied from.
    ''' </summary>
    Private sMainJEJournalNo As String = ""
    Private ErrorProvider As New ErrorProvider()
    ''' <summary>
    ''' Dirty while a journal handed over by the reminder is not saved, so Close asks first.
    ''' </summary>
    Private mblnDirty As clsData.Modified
#End Region

#Region "Wizard Function"
    ''' <summary>
    ''' The wizard's lookup is a reporting group. The result grid has account, description, debit
    ''' and credit columns; each account takes its default segments as a typed account does.
    ''' sJournalNo, blnCheckBatch and sFinJournalCode are what the wizard's reversal of the
    ''' previous journal gave back; blnCheckBatch only told that reversal not to ask.
    ''' </summary>
    Public Function gf_LoadWizardResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboWizardGroup As DrateTix.FMerge_LookUp, _
                                        ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                        ByRef sAggregateCode As String, _
                                        ByRef blnChkReminder As Boolean, _
                                        ByRef blnShow As Boolean, _
                                        ByRef sRemark As String, _
                                        ByRef sJournalNo As String, _
                                        ByRef blnCheckBatch As Boolean, _
                                        ByRef sFinJournalCode As String, _
                                        ByRef blnAutoReversal As Boolean, _
                                        ByRef blnReclassType As Boolean, _
                                        ByRef sConsolJournalNo As String) As Boolean
        Return pf_LoadResult(dgResult, cboWizardGroup, False, False, dtpWizardDate, sAggregateCode, blnChkReminder, blnShow, sRemark, _
                             sJournalNo, sFinJournalCode, blnAutoReversal, blnReclassType, sConsolJournalNo)
    End Function

    ''' <summary>
    ''' The reversal reminder hands over a result grid whose lines carry their own segments, with
    ''' one lookup that is the reporting group, or the entity when blnIsEntity is set. The lines
    ''' keep the segments they are handed rather than the accounts' defaults.
    ''' </summary>
    Public Function gf_LoadWizardSegmentResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboWizardGroupEntity As DrateTix.FMerge_LookUp, _
                                               ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                               ByRef sAggregateCode As String, _
                                               ByRef blnChkReminder As Boolean, _
                                               ByRef blnShow As Boolean, _
                                               ByRef sRemark As String, _
                                               ByRef blnIsEntity As Boolean, _
                                               ByRef sJournalNo As String, _
                                               ByRef sFinJournalCode As String, _
                                               ByRef blnAutoReversal As Boolean, _
                                               ByRef blnReclassType As Boolean, _
                                               ByRef sConsolJournalNo As String) As Boolean
        If Not pf_LoadResult(dgResult, cboWizardGroupEntity, blnIsEntity, True, dtpWizardDate, sAggregateCode, blnChkReminder, blnShow, sRemark, _
                             sJournalNo, sFinJournalCode, blnAutoReversal, blnReclassType, sConsolJournalNo) Then Return False
        mblnDirty = clsData.Modified.Dirty
        Return True
    End Function

    ''' <summary>
    ''' Fills the header and the lines from a wizard's result grid and shows the screen. The lookup
    ''' is the reporting group, or the entity when blnIsEntity is set; with blnHandedSegments the
    ''' lines keep the segments of the result grid's segment columns, otherwise each account takes
    ''' its default segments.
    ''' </summary>
    Private Function pf_LoadResult(ByVal dgResult As DrateTix.FMerge_DataGridViewEntry, ByVal cboWizardGroupEntity As DrateTix.FMerge_LookUp, _
                                   ByVal blnIsEntity As Boolean, ByVal blnHandedSegments As Boolean, ByVal dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                   ByVal sAggregateCode As String, ByVal blnChkReminder As Boolean, ByVal blnShow As Boolean, ByVal sRemark As String, _
                                   ByVal sJournalNo As String, ByVal sFinJournalCode As String, ByVal blnAutoReversal As Boolean, _
                                   ByVal blnReclassType As Boolean, ByVal sConsolJournalNo As String) As Boolean
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If

            pclsTrxKeyFinancial_JEntry.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod)

            sFinCode = sFinJournalCode
            sMainJEJournalNo = sConsolJournalNo
            If sJournalNo <> "" Then txtJournalNo.Text = sJournalNo
            txtRemarks.Text = sRemark
            txtAggregate.Text = sAggregateCode
            chkReminder.Checked = blnChkReminder
            chkAutoReversal.Checked = blnAutoReversal
            chkReclassType.Checked = blnReclassType

            If blnIsEntity Then
                cboInvestingCo.Text = ""
                cboEntity.ReturnID(IsDBStrNull(cboWizardGroupEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Else
                cboEntity.Text = ""
                cboInvestingCo.ReturnID(IsDBStrNull(cboWizardGroupEntity.Text("Fin_BI_ReportingCode")), "Fin_BI_ReportingCode")
            End If
            dtpDate.Value = dtpWizardDate.Value

            Dim rowDetails As DataGridViewRow
            dgvDetails.Rows.Clear()

            For iRow As Integer = 0 To dgResult.Rows.Count - 1
                If Not dgResult.Rows(iRow).IsNewRow Then
                    rowDetails = dgvDetails.Rows(dgvDetails.Rows.Add(1))
                    rowDetails.Cells(0).Tag = dgResult.Rows(iRow).Cells("Fin_COA_Code").Tag
                    rowDetails.Cells(0).Value = dgResult.Rows(iRow).Cells("Fin_COA_Code").Value
                    rowDetails.Cells(1).Tag = dgResult.Rows(iRow).Cells("Fin_COA_Code").Tag
                    rowDetails.Cells(1).Value = dgResult.Rows(iRow).Cells("Description").Value

                    ' The segments are written to the row of the selected cell.
                    dgvDetails.ClearSelection()
                    rowDetails.Cells(0).Selected = True
                    If blnHandedSegments Then
                        rowDetails.Cells(4).Tag = IsDBStrNull(dgResult.Rows(iRow).Cells("IndustriesCode").Tag)
                        rowDetails.Cells(5).Tag = IsDBStrNull(dgResult.Rows(iRow).Cells("CustomerLocation").Tag)
                        rowDetails.Cells(6).Tag = IsDBStrNull(dgResult.Rows(iRow).Cells("CustomerAssets").Tag)
                        With pclsTrxReversalJournalReminder
                            .pf_RetrieveBusinessSegment(rowDetails.Cells(4).Tag, dgvDetails)
                            .pf_RetrieveCustomerLocationAssets(rowDetails.Cells(5).Tag, dgvDetails, 5)
                            .pf_RetrieveCustomerLocationAssets(rowDetails.Cells(6).Tag, dgvDetails, 6)
                        End With
                    Else
                        pclsTrxKeyFinancial_JEntry.RetrieveDefaultCustLocAssetBusiness(cboEntity, cboInvestingCo, dgvDetails, IsDBStrNull(rowDetails.Cells(0).Tag))
                    End If

                    rowDetails.Cells(2).Value = clsExtended.FormatNumber(dgResult.Rows(iRow).Cells("Debit").Value, False)
                    rowDetails.Cells(3).Value = clsExtended.FormatNumber(dgResult.Rows(iRow).Cells("Credit").Value, False)
                End If
            Next
            dgvDetails.ClearSelection()

            pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates and saves the loaded journal, then closes the screen. Returns the batch error
    ''' text left by the validation, or the exception message; "" when nothing was reported.
    ''' </summary>
    Public Function gf_LoadWizardResultBatch() As String
        Try
            gf_LoadWizardResultBatch = ""

            With pclsTrxKeyFinancial_JEntry
                ' A blank sFinCode is passed as 0, which marks a new journal.
                If .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboInvestingCo, cboEntity, ErrorProvider, txtJournalNo, dtpDate, IIf(sFinCode = "", 0, sFinCode), gf_LoadWizardResultBatch, chkAutoReversal.Checked, chkReclassType.Checked) Then
                    If .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, sMainJEJournalNo, txtJournalNo, txtAggregate, chkReminder, chkAutoReversal, ErrorProvider, chkReclassType, Me.Name) Then
                        Me.Close()
                    End If
                End If
            End With
        Catch ex As Exception
            gf_LoadWizardResultBatch = ex.Message
        End Try
    End Function
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Rights, then the validation, then the save of the journal the screen holds.
    ''' </summary>
    Private Function pf_SaveJournal() As Boolean
        With pclsTrxKeyFinancial_JEntry
            If Not .gf_ValidateUserSecurities(True) Then Return False
            If Not .gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboInvestingCo, cboEntity, ErrorProvider, txtJournalNo, dtpDate, IIf(sFinCode = "", 0, sFinCode), "", chkAutoReversal.Checked, chkReclassType.Checked) Then Return False
            Return .gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, sMainJEJournalNo, txtJournalNo, txtAggregate, chkReminder, chkAutoReversal, ErrorProvider, chkReclassType, Me.Name)
        End With
    End Function

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pf_SaveJournal() Then Me.Close()
    End Sub

    ''' <summary>
    ''' After the save the screen is emptied for a new journal, which takes the next number.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        If pf_SaveJournal() Then
            pclsTrxKeyFinancial_JEntry.gf_ClearForm(Me)
            sFinCode = ""
            sMainJEJournalNo = ""
            pclsTrxKeyFinancial_JEntry.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod)
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub
#End Region

End Class
