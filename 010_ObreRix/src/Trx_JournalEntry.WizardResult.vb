Imports FMergeBusiness

Partial Public Class Trx_JournalEntry

    ''' <summary>
    ''' The wizards hand their generated journal to this screen late-bound, either with the first
    ''' five arguments only or with all thirteen. sJournalNo, blnCheckBatch and sFinJournalCode
    ''' are what the wizard's reversal of the previous journal gave back; blnCheckBatch only told
    ''' that reversal not to ask, so it has no use here. The result grid has account, description,
    ''' debit and credit columns but no segment columns.
    ''' </summary>
    Public Sub gf_LoadWizardResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboWizardEntity As DrateTix.FMerge_LookUp, ByRef cboWizardGroup As DrateTix.FMerge_LookUp, ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                   Optional ByRef sAggregateCode As String = "", Optional ByRef sChkIsGroup As Boolean = False, Optional ByRef sChkSegment As Boolean = False, Optional ByRef sChkReminder As Boolean = False, _
                                   Optional ByRef blnShow As Boolean = True, Optional ByRef sRemark As String = "", Optional ByRef sJournalNo As String = "", Optional ByRef blnCheckBatch As Boolean = False, Optional ByRef sFinJournalCode As String = "")
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If
            dgvSummary_labelAdd()
            chkIsGroup.Checked = sChkIsGroup
            chkSegment.Checked = sChkSegment
            chkReminder.Checked = sChkReminder

            txtRemarks.Text = sRemark
            ' A blank journal number or code leaves the current value in place.
            If sJournalNo <> "" Then txtJournalNo.Text = sJournalNo

            If sFinJournalCode <> "" Then
                sFinCode = sFinJournalCode
            End If

            If cboWizardGroup.Text.Trim = "" Then
                cboInvestingCo.Text = ""
                cboEntity.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboAggregate.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Else
                cboInvestingCo.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboEntity.Text = ""
                cboAggregate.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            End If
            dtpDate.Value = dtpWizardDate.Value
            txtAggregate.Text = sAggregateCode

            Dim rowDetails As DataGridViewRow
            Dim pintLoop As Integer
            dgvDetails.Rows.Clear()

            For pintLoop = 0 To dgResult.RowCount - 1
                dgvDetails.Rows.Add(1)
                rowDetails = dgvDetails.Rows(pintLoop)
                rowDetails.Cells(0).Tag = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Tag
                rowDetails.Cells(0).Value = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Value
                rowDetails.Cells(1).Tag = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Tag
                rowDetails.Cells(1).Value = dgResult.Rows(pintLoop).Cells("Description").Value

                ' With no segments in the result, each row takes its account's description and
                ' default segments through the cell end edit logic, as a typed account does.
                dgvDetails.Columns(0).Selected = True
                dgvDetails.Rows(pintLoop).Selected = True
                bCellIsChange = True
                Call dgvDetails_CellEndEdit(dgvDetails, Nothing)

                rowDetails.Cells(2).Value = FormatNumber(dgResult.Rows(pintLoop).Cells("Debit").Value)
                rowDetails.Cells(3).Value = FormatNumber(dgResult.Rows(pintLoop).Cells("Credit").Value)
            Next
            bCellIsChange = False

            pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' The reversal reminder and the unrealised-profit wizard hand over a result grid with segment
    ''' columns, which gf_LoadRJEResult loads, with the aggregate lookup second and one group or
    ''' entity lookup third: blnIsEntity tells it is the entity. sJournalNo and sFinJournalCode
    ''' are what the wizard's reversal of the previous journal gave back.
    ''' </summary>
    Public Sub gf_LoadWizardSegmentResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboWizardAggregate As DrateTix.FMerge_LookUp, ByRef cboWizardGroupEntity As DrateTix.FMerge_LookUp, ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, _
                                          ByRef sAggregateCode As String, ByRef sChkIsGroup As Boolean, ByRef sChkSegment As Boolean, ByRef sChkReminder As Boolean, ByRef blnShow As Boolean, ByRef sRemark As String, _
                                          ByRef blnIsEntity As Boolean, ByRef sJournalNo As String, ByRef sFinJournalCode As String, ByRef bChkAutoReversal As Boolean, ByRef bChkReclassType As Boolean)
        Dim cboNone As New DrateTix.FMerge_LookUp
        gf_LoadRJEResult(dgResult, IIf(blnIsEntity, cboWizardGroupEntity, cboNone), IIf(blnIsEntity, cboNone, cboWizardGroupEntity), dtpWizardDate, sAggregateCode, sChkIsGroup, sChkSegment, sChkReminder, _
                         blnShow, sRemark, sJournalNo, sFinJournalCode, bChkAutoReversal, bChkReclassType)
        Try
            cboAggregate.ReturnID(IsDBStrNull(cboWizardAggregate.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
