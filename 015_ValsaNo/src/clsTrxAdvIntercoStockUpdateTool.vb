' Recalculates one ticked grid row's intercompany stock forex per call. It moves the entity lookup
' onto the row, picks the period's average rate (or 0 for reference entities), reads any existing
' stock forex code, and runs the update procedure inside a transaction. It then re-reads the stock
' forex and writes audit records, updating the row's Status and Progress cells at each stage. The
' entity lookup is shared state: ReturnID positions it, later Text reads depend on it, and the
' audit helper writes its text back. Any exception rolls back the transaction and puts the message
' in Status.
Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' Screen logic for recalculating the forex of intercompany stock (Trx_AdvInterco_Stock_Forex_*)
''' at the current average rate, one grid row per company. The grid, lookups and checks are those
''' of clsTrxIntercoOffsetUpdateTool; gf_UpdateStockTrans handles one row per call.
''' </summary>
Public Class clsTrxAdvIntercoStockUpdateTool

    ''' <summary>
    ''' Processes the grid row at intRow and returns False at once if it is not ticked. Main
    ''' entities are recalculated at their period's average rate, reference entities at 0. The row
    ''' ends "Completed" (green) when the entity has stock forex, or yellow with the reason.
    ''' </summary>
    Public Function gf_UpdateStockTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef intRow As Integer, _
                                        ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                        ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                        ByRef sFormName As String) As Boolean
        Try
            ' Unticked rows return False without touching Status. Failed audits and exceptions
            ' also return False, so the return value alone does not tell a skipped row from a
            ' failed one.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then Return False

            Dim IsReference As Boolean
            Dim dsTemp As DataSet

            ' Moves the lookup onto this row, so later cboEntity.Text(...) reads refer to it.
            cboEntity.ReturnID(dgvDetail.Rows(intRow).Cells("FinCode").Value, "FinCode")

            ' Any RefEntity value other than "No" counts as a reference entity. Its rate box is
            ' set to "0", so the procedure receives an average rate of 0.
            If cboEntity.Text("RefEntity") = "No" Then
                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                IsReference = False
            Else
                numAddAvrRate.Text = "0"
                IsReference = True
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress adds onto whatever the cell already holds. Starting from 0, the steps give
            ' 10, then 40, then 50 before the procedure runs, and the cell is finally set to 100
            ' or 0.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10

            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmIsRef As New SqlClient.SqlParameter("@IsReference", SqlDbType.Bit)
            Dim prmPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmGroupCode.Value = clsData.GroupId
            prmEntityCode.Value = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            prmIsRef.Value = IsReference
            prmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            ' "0" means the entity has no stock forex for the period yet.
            Dim strStockForexCode As String = "0"
            dsTemp = pf_RetrieveStockForex(prmEntityCode.Value, prmPeriodCode.Value, IsReference)
            If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
                ' If several rows match, only the first row's code is used.
                strStockForexCode = clsExtended.IsDBStrNull(dsTemp.Tables(0).Rows(0)("Fin_AdvInterco_Stock_Forex_Code"))
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Compute data........."
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 30
            Application.DoEvents()

            Dim prmStockForexCode As New SqlClient.SqlParameter("@Fin_AdvInterco_Stock_Forex_Code", SqlDbType.Int)
            Dim prmAvrRate As New SqlClient.SqlParameter("@CurrentAverageRate", SqlDbType.Float)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            ' The string code goes into an Int parameter, so "0" is sent when the entity had no
            ' stock forex.
            prmStockForexCode.Value = strStockForexCode
            prmAvrRate.Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
            prmLoginId.Value = clsData.LoginId

            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            ' Only the procedure call sits inside the transaction. The re-read and audit inserts
            ' below run after the commit.
            clsConnection.gf_BeginTrans()
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_Update_AdvInterco_Stock_Tool", _
                                            New SqlClient.SqlParameter() {prmGroupCode, prmEntityCode, prmIsRef, prmPeriodCode, _
                                                                          prmStockForexCode, prmAvrRate, prmLoginId})
            clsConnection.gf_CommitTrans()

            ' Counted after the recalculation; used only when the entity had no stock forex before.
            Dim intRecordCount As Integer = 0
            dsTemp = pf_RetrieveStockForex(prmEntityCode.Value, prmPeriodCode.Value, IsReference)
            ' A row found now but not before means the procedure created the stock forex, which is
            ' not treated as the "no forex" case.
            If dsTemp.Tables.Count > 0 Then intRecordCount = dsTemp.Tables(0).Rows.Count

            Dim strMaxYear As String = ""
            Dim strMaxPeriod As String = ""
            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strMaxYear, strMaxPeriod)

            ' Trace of the cases: code "0" with 0 rows ends yellow with NoForexRequired but
            ' returns True. Code "0" with 1 row gets only the Process audit. A non-zero code gets
            ' Update then Process.
            If strStockForexCode = "0" And intRecordCount = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoForexRequired")
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return True
            End If

            ' An existing stock forex is audited as updated on the stock entry, then every run as
            ' processed under this form.
            Dim sEntity As String = cboEntity.Text
            If strStockForexCode <> "0" Then
                If Not pf_AuditTrail("Trx_AdvInterco_Stock_Entry", sEntity, strMaxYear, strMaxPeriod, "Update", dgvDetail, intRow, cboEntity) Then Return False
            End If
            ' sEntity is captured first because pf_AuditTrail sets cboEntity.Text back to it after
            ' each insert.
            If Not pf_AuditTrail(sFormName, sEntity, strMaxYear, strMaxPeriod, "Process", dgvDetail, intRow, cboEntity) Then Return False

            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            Return True

        Catch ex As Exception
            ' Only Status changes here. Progress and the cell colour keep whatever the last
            ' completed step left.
            clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The codes arrive as strings and are converted with IsDBNumberNull before binding. NOLOCK
    ''' lets the read see rows that other transactions have not yet committed.
    ''' </summary>
    Private Function pf_RetrieveStockForex(ByVal sEntityCode As String, ByVal sPeriodCode As String, ByVal IsReference As Boolean) As DataSet
        Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT Fin_AdvInterco_Stock_Forex_Code FROM Trx_AdvInterco_Stock_Forex_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND EntityCode = @EntityCode AND Fin_Period_Code = @FinPeriodCode AND IsReference = @IsReference", _
                    New SqlClient.SqlParameter("@GroupCode", clsData.GroupId), _
                    New SqlClient.SqlParameter("@EntityCode", clsExtended.IsDBNumberNull(sEntityCode)), _
                    New SqlClient.SqlParameter("@FinPeriodCode", clsExtended.IsDBNumberNull(sPeriodCode)), _
                    New SqlClient.SqlParameter("@IsReference", IsReference))
    End Function

    Private Function pf_AuditTrail(ByVal sName As String, ByVal sEntity As String, ByVal sYear As String, ByVal sPeriod As String, _
                                   ByVal sTask As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                   ByVal intRow As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        ' One audit record is written per call, carrying only the name, entity, year, period and
        ' task. All other fields are blank or False.
        Dim blnDone As Boolean = FMergeBusiness.clsExtended.gf_AuditTrialInsert(sName, "", "", "", "", "", "", "", sEntity, "", "", _
                                                                                 sYear, sPeriod, "", sTask, False, "")
        ' The lookup text is restored whether or not the insert succeeded.
        cboEntity.Text = sEntity
        ' On failure the row is marked "Error" in yellow. The False return stops
        ' gf_UpdateStockTrans even though its update is already committed.
        If Not blnDone Then
            dgvDetail.Rows(intRow).Cells("Status").Value = "Error"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        End If
        Return blnDone
    End Function

End Class
