Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

''' <summary>
''' Form helper for audit adjustment journals (Trx_AuditAdjustment_Main and _Details). Loading,
''' saving, deleting, the grid lookups and the follow-on entry of an automated adjustment come from
''' clsJournalEntryAddSgmt; this adds the check run before every save.
''' </summary>
Public Class clsAuditAdjustment
    Inherits FMergeBusiness.clsJournalEntryAddSgmt

    ''' <summary>
    ''' Checks the entry before saving, in this order: journal number without spaces and not blank,
    ''' then the header, totals, lines and segments as for a template, a non-zero balance, a unique
    ''' journal number in the group, the year lock of the date and of the saved record, and for an
    ''' automated adjustment a later open period to hold the follow-on entry.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef sFinCode As String, _
                                          ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                          ByRef txtTotalDebit As FMerge_TextBox, _
                                          ByRef txtTotalCredit As FMerge_TextBox, _
                                          ByRef cboInvestingCo As FMerge_LookUp, _
                                          ByRef cboEntity As FMerge_LookUp, _
                                          ByRef txtJournalNo As FMerge_TextBox, _
                                          ByRef dtpDate As DateTimePicker, _
                                          ByRef chkAutomation As CheckBox) As Boolean
        Try
            ErrorProvider.Clear()

            If txtJournalNo.Text.Contains(" ") Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            If txtJournalNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            ' Profit and loss, entity, balance, line and segment checks are those of the template.
            If Not New clsAuditAdjustmentTemplate().gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, _
                                                                txtTotalDebit, txtTotalCredit, dgvDetails) Then
                Return False
            End If

            If IsDBNumberNull(txtTotalDebit.Text) = 0 Or IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            ' The entry being edited is left out, so it keeps its own number.
            Dim strSQL As String = "SELECT JournalNo FROM Trx_AuditAdjustment_Main WITH (NOLOCK) " & _
                                   "WHERE GroupCode = @GroupCode AND JournalNo = @JournalNo"
            Dim arParam As New List(Of SqlParameter)
            arParam.Add(New SqlParameter("@GroupCode", gCompanyCode))
            arParam.Add(New SqlParameter("@JournalNo", txtJournalNo.Text))
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_AuditAdjustmentCode <> @Fin_AuditAdjustmentCode"
                arParam.Add(New SqlParameter("@Fin_AuditAdjustmentCode", sFinCode))
            End If

            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, strSQL, arParam.ToArray())
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                Return False
            End If

            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                Return False
            End If

            If Not gf_ValidateYLRecord(ErrorProvider, sFinCode, False, dtpDate) Then
                Return False
            End If

            ' gf_SaveRecord posts the follow-on entry at the end of the next period (no follow-on
            ' with year type "Year"), so that period must exist and be open.
            If chkAutomation.Checked And Not pgTransactionYearType = "Year" Then
                Dim dtNextDate As New DateTimePicker

                If Not gf_PreviousPeriod(dtpDate, dtNextDate) Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("VerifyNextYear"))
                    Return False
                End If

                If gf_IsYearLock(gf_Period(dtNextDate.Value)) Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("YearLockAutoReversal"))
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

End Class
