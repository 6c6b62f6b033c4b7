Imports FMergeBusiness
Imports FMergeBusiness.clsData

''' <summary>
''' Variance-posting journal screen. W_BatchNTFSVarPostv2 opens it by name, hands it one
''' entity's generated lines through gf_LoadWizardResult and saves them with
''' gf_LoadWizardResultBatch.
''' </summary>
Public Class Trx_NTFSV2_VarPost_Entry

#Region "Private Variables"
    Private pclsNTFSVarPostEntryV2 As New clsNTFSVarPostEntryV2
    ''' <summary>
    ''' Code of the journal being replaced; empty for a new journal.
    ''' </summary>
    Private sFinCode As String = ""
    Private ErrorProvider As New ErrorProvider()
#End Region

#Region "Wizard Function"
    ''' <summary>
    ''' dgResult is built by clsNTFSVarPostEntryV2.gf_Initializeform like dgvDetails, so its
    ''' cells are copied column by column. A journal number and code from a reversed journal
    ''' make the save an update of that journal.
    ''' </summary>
    Public Function gf_LoadWizardResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboWizardEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboWizardPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sAggregateCode As String, _
                                        ByRef blnShow As Boolean, _
                                        ByRef sRemark As String, _
                                        ByRef sJournalNo As String, _
                                        ByRef sFinJournalCode As String) As Boolean
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If

            pclsNTFSVarPostEntryV2.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, txtJournalNo, lblPeriod, cboPeriod)

            sFinCode = sFinJournalCode
            If sJournalNo <> "" Then txtJournalNo.Text = sJournalNo
            txtRemarks.Text = sRemark
            txtAggregate.Text = sAggregateCode

            cboEntity.ReturnID(clsExtended.IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(cboWizardPeriod.Text("Fin_Period_Code")), "Fin_Period_Code")

            dgvDetails.Rows.Clear()
            For iRow As Integer = 0 To dgResult.Rows.Count - 1
                If Not dgResult.Rows(iRow).IsNewRow Then
                    dgvDetails.Rows.Add(1)
                    For iCol As Integer = 0 To dgResult.Columns.Count - 1
                        dgvDetails.Rows(dgvDetails.Rows.Count - 1).Cells(iCol).Value = dgResult.Rows(iRow).Cells(iCol).Value
                        dgvDetails.Rows(dgvDetails.Rows.Count - 1).Cells(iCol).Tag = dgResult.Rows(iRow).Cells(iCol).Tag
                    Next
                End If
            Next

            pclsNTFSVarPostEntryV2.gf_TotalDebitCredit(dgvDetails, txtTotal)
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

            With pclsNTFSVarPostEntryV2
                If .gf_Validate(ErrorProvider, txtJournalNo, sFinCode, cboEntity, cboPeriod, txtTotal, dgvDetails, txtAggregate, gf_LoadWizardResultBatch) Then
                    If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, txtRemarks, txtJournalNo, txtAggregate, chkAllTargetCell, dgvDetails, Me.Name) Then
                        Me.Close()
                    End If
                End If
            End With
        Catch ex As Exception
            gf_LoadWizardResultBatch = ex.Message
        End Try
    End Function
#End Region

End Class
