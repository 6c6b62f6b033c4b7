' Deletes cash flow working records with an audit trail entry, runs the cash flow account balance
' report, and fills the data tables used to export the cash flow reconciliation screen to a file.
' gf_DeleteRecord always removes the detail rows for a non-empty code. With bAll it also opens its
' own transaction, reads the main record through gf_RetrieveRecord for the audit entry, and only
' then deletes the main row. gf_ProcessReport gets the period code to report on from
' gf_RetrieveCFPeriodCode, runs one stored procedure and hands the resulting DataSet to the report
' viewer. gf_ExportCFReconciliation uses the export DataTables held as fields: it empties and
' redefines them through gf_ClearDatatable and then gf_BuildDatatable, fills them from the
' screen's number boxes and grids, and passes lDSExport to the supporting report's export routine.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConst
Imports FMergeBusiness.clsConnection
Imports GlobalModule.clsError
Imports FmergeReport.clsReport
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports FMergeBusiness.clsExtended
Imports System.IO
Imports System.Drawing
Imports System.ComponentModel
Imports DrateTix.My.Resources
Imports FMergeBusiness.clsError
Imports System.Linq

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

#Region "Global Variables & Constants"

    'Master Table
    ' Export Cash Flow Recognition

#End Region

#Region "Public Method"

    ''' <summary>
    ''' Reads one working record by code within the current GroupId and copies the first row into
    ''' the ByRef arguments. If no table or no row comes back, the arguments keep the values the
    ''' caller passed in. In gf_DeleteRecord those are empty strings. An error is passed on to the
    ''' caller, which then rolls its transaction back.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                          ByRef sFinPeriodCode As String, _
                                          ByRef sFiscalPeriod As String, _
                                          ByRef sMainCategoryCode As String, _
                                          ByRef sMainCategory As String, _
                                          ByRef sSubCategoryCode As String, _
                                          ByRef sSubCategory As String, _
                                          ByRef sSubGroup_Code As String, _
                                          ByRef sSubGroup As String, _
                                          ByRef sEntityCode As String, _
                                          ByRef sEntity As String) As Boolean
        'To Retrieve the cash flow Main category without criteria on entity ,subgroup, ETC
        Try
            Dim output As New DataSet
            Dim strSQL As String

            'construct SQL Statements
            strSQL = "SELECT A.Fin_Period_Code, FiscalPeriod, MainCategoryCode, D.Description AS MainCategory, " & _
                     "SubCategoryCode, "
            ' Subgroup and entity codes fall back to 0 and their descriptions to an empty string,
            ' so a record with no subgroup or entity still produces a row.
            strSQL = strSQL & "       C.Description AS SubCategory, ISNULL(A.SubGroupCode,0) AS SubGroup_Code, " & _
                    "ISNULL(E.Description,'') AS SubGroup, "
            strSQL = strSQL & "       ISNULL(A.EntityCode,0) AS Entity_Code, ISNULL(F.Description,'') AS Entity "
            ' Period, sub category and main category are inner joins, so a working record whose
            ' period or category codes have no match in those tables returns no row. Subgroup and
            ' entity are left joins on the ISNULL'd code, so they match a master row with code 0
            ' if such a row exists. The working code is embedded with its single quotes doubled.
            strSQL = strSQL & "FROM Trx_CashFlow_Working_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                              "     INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON A.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                              "     INNER JOIN M_CashFlow_MainCategory D WITH (NOLOCK) ON C.Fin_MainCategoryCode = D.Fin_MainCategoryCode " & _
                              "     LEFT JOIN M_Entity_Details E WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = E.Fin_Entity_Main_Code " & _
                              "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = F.Fin_Entity_Main_Code "
            'WHERE
            strSQL = strSQL & "WHERE A.GroupCode = '" & CStr(GroupId) & "' AND Fin_CashFlow_Working_Code = '" & Replace(sFinCode, "'", "''") & "'"

            'Exceute SQL Statements and return in respectively DataSet.
            output = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            'Check if output dataset has table (at least 1 has created)
            With output
                ' Tables.Count is checked before Tables(0) because indexing a missing table
                ' throws. The method returns True whether or not a row was found.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Display data in the form 
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                            sMainCategoryCode = .Rows(0).Item("MainCategoryCode")
                            sMainCategory = .Rows(0).Item("MainCategory")
                            sSubCategoryCode = .Rows(0).Item("SubCategoryCode")
                            sSubCategory = .Rows(0).Item("SubCategory")
                            ' SubGroup_Code and Entity_Code are 0 when the record has none, so in
                            ' that case the caller receives "0" rather than an empty string.
                            sSubGroup_Code = .Rows(0).Item("SubGroup_Code")
                            sSubGroup = .Rows(0).Item("SubGroup")
                            sEntityCode = .Rows(0).Item("Entity_Code")
                            sEntity = .Rows(0).Item("Entity")
                        End If
                    End With
                End If
            End With
            Return True
        Catch ex As Exception
            ' Rethrowing keeps the original stack trace and leaves the rollback decision to the
            ' caller.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Deletes a cash flow working record by code. With bAll False, this call only removes the
    ''' detail rows: it starts no transaction, writes no audit entry and does not delete the main
    ''' row. With bAll True, the detail delete, the audit entry and the main-row delete all run in
    ''' one transaction started here.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFin_CashFlow_Working_Code As String, _
                                        ByRef bAll As Boolean, _
                                        ByRef sFormName As String) As Boolean

        ' One parameter array serves both delete procedures, because each is called with only the
        ' working code.
        Dim Param(0) As SqlParameter    'Store Parameters
        Dim strSPName As String         'Store Stored Procedures
        ' The audit fields start as empty strings, so if gf_RetrieveRecord finds no row, the audit
        ' entry is written with blanks.
        Dim sFin_Period_Code As String = ""
        Dim sFiscalPeriod As String = ""
        Dim sMainCategoryCode As String = ""
        Dim sMainCategory As String = ""
        Dim sSubGroup_Code As String = ""
        Dim sSubGroup As String = ""
        Dim sEntityCode As String = ""
        Dim sEntity As String = ""
        ' These two receive the sub category code and description from gf_RetrieveRecord's
        ' sSubCategoryCode and sSubCategory positions. Only sMainCategory_SubCategory is used
        ' afterwards.
        Dim sMainCategory_Code As String = ""
        Dim sMainCategory_SubCategory As String = ""

        ' Filled by gs_RetrieveFinancialYearNPeriod from the period code and then written into the
        ' audit entry.
        Dim sFin_Year_Code As String = ""
        Dim sFin_Period As String = ""

        Try
            ' An empty code leaves the function with its default return value, False, before any
            ' transaction starts.
            If sFin_CashFlow_Working_Code = "" Then Exit Function

            ' The transaction is begun only for the full delete, and every later commit or
            ' rollback in this method is guarded by the same flag.
            If bAll = True Then gf_BeginTrans()

            'Call Stored Procedure 
            Param(0) = New SqlParameter("@Fin_CashFlow_Working_Code", SqlDbType.Int)
            strSPName = "Finproc_Trx_CashFlow_Working_DetailDelete"
            ' The code arrives as a string but the parameter is declared Int, so a non-numeric
            ' code fails when the command runs and ends up in the Catch.
            Param(0).Value = sFin_CashFlow_Working_Code
            ' Detail rows are removed first. The main row stays in place until the audit entry is
            ' written, because gf_RetrieveRecord reads from the main table.
            Call gf_ExecuteStoredProcedure(True, _
                                           CommandType.StoredProcedure, _
                                           strSPName, _
                                           Param)

            'Call Stored Procedure for AUDIT TRAIL
            If bAll Then
                'To Retrieve the record to be deleted
                Call gf_RetrieveRecord(sFin_CashFlow_Working_Code, _
                                       sFin_Period_Code, _
                                       sFiscalPeriod, _
                                       sMainCategoryCode, _
                                       sMainCategory, _
                                       sMainCategory_Code, _
                                       sMainCategory_SubCategory, _
                                       sSubGroup_Code, _
                                       sSubGroup, _
                                       sEntityCode, _
                                       sEntity)

                ' If gf_RetrieveRecord found no row, sFin_Period_Code is still empty here and is
                ' passed on as is.
                Call gs_RetrieveFinancialYearNPeriod(sFin_Period_Code, _
                                                     sFin_Year_Code, _
                                                     sFin_Period)

                ' Only subgroup, entity, main category, sub category, financial year and period
                ' describe the deleted record; the other text fields go in empty. A False result
                ' rolls back the detail delete as well and returns False without touching the main
                ' row.
                If gf_AuditTrialInsert(sFormName, _
                                       "", _
                                       "", _
                                       "", _
                                       "", _
                                       "", _
                                       "", _
                                       sSubGroup, _
                                       sEntity, _
                                       sMainCategory, _
                                       sMainCategory_SubCategory, _
                                       sFin_Year_Code, _
                                       sFin_Period, _
                                       "", _
                                       "Delete", _
                                       True, _
                                       "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                ' Param is reused with the same working code. This runs only after the audit entry
                ' has succeeded, so within this method the main row is removed only once its audit
                ' record is in the same transaction.
                strSPName = "Finproc_Trx_CashFlow_Working_MainDelete"
                Call gf_ExecuteStoredProcedure(True, _
                                                CommandType.StoredProcedure, _
                                                strSPName, _
                                                Param)

                'Commit trans/ If  transaction was call 
                If bAll Then gf_CommitTrans()

            End If

            ' Also reached with bAll False, after the detail delete alone.
            Return True

        Catch ex As Exception
            ' Rolls back only when this call began the transaction; with bAll False nothing is
            ' rolled back here.
            If bAll Then gf_RollbackTrans()
            ' The True argument goes to the shared error handler, and the method then reports
            ' failure through its False return.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the cash flow account balance stored procedure for either a single entity or a
    ''' consolidated group and shows the result in the report viewer. blnIsBFReport chooses brought
    ''' or carried forward, and blnFromAccBalanceRpt chooses the sub category wording of the title.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                ByRef blnIsBFReport As Boolean, _
                                ByRef blnFromAccBalanceRpt As Boolean)
        'Call Stored Procedure to return result set
        Dim dsReport As DataSet                    'DataSet
        Dim sStoreProcedureName As String           'Store Stored Procedure name
        Dim sReportFileName As String               'Store Report File Name 
        Dim sReportName As String                   'Store Report Name (Print Heading)
        Dim sReportTitle As String
        Dim sSelectionText As String
        Dim sPeriodText As String
        'Stored Procedure Parameters
        Dim Param1 As SqlParameter 'Parameter 1: Group Code
        Dim Param2 As SqlParameter 'Parameter 2: Parent Code
        Dim Param3 As SqlParameter 'Parameter 3:Entity Code
        Dim Param4 As SqlParameter 'Parameter 4:Period
        Dim Param5 As SqlParameter 'Parameter 5:Level
        Dim Param6 As SqlParameter 'Parameter 6:Remove Zero
        Dim Param7 As SqlParameter 'Parameter 7:Group Only
        Dim Param8 As SqlParameter 'Parameter 8:Show Accnt
        Dim Param9 As SqlParameter 'Parameter 9:Proof of MI
        Dim Param10 As SqlParameter 'Parameter 10: Sub Category
        Dim rptTitle As String 'Bug ID 6433
        Try
            rptTitle = ""

            ' The same procedure serves all four title variants; only the parameter values differ.
            sStoreProcedureName = "Finproc_Rpt_CashFlow_Wizard_AccBalance"

            sPeriodText = ""

            ' All ten parameters are passed together, in this order, in the call below.
            Param1 = New SqlParameter("@FinGroup", SqlDbType.Int)
            Param2 = New SqlParameter("@FinParent", SqlDbType.Int)
            Param3 = New SqlParameter("@FinEntity", SqlDbType.Int)
            Param4 = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Param5 = New SqlParameter("@intLevel", SqlDbType.Int)
            Param6 = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Param7 = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Param8 = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Param9 = New SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Param10 = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            'Assign File Name
            sReportFileName = "Rpt_BalanceSheet.rdlc"
            sReportName = "DS_Temp_Rpt_QuanliyingSummary"

            Param1.Value = FMergeBusiness.clsData.GroupId
            ' The parent code is left as Nothing rather than given a value.
            Param2.Value = Nothing
            'Parameter 3:Entity Code
            If blnIsBFReport Then
                ' The period wording appears only in the titles that are not sub category titles.
                ' blnIsBFReport also changes which period gf_RetrieveCFPeriodCode returns.
                sPeriodText = "Brought Forward"
            Else
                sPeriodText = "Carried Forward"
            End If
            ' An empty group code selects the single-entity report: the entity code goes into
            ' Param3 and Param7 is True. Otherwise the group code goes into Param3, Param7 is
            ' False and the title says Consolidated. For example, a blank group with blnIsBFReport
            ' True and blnFromAccBalanceRpt False gives "Statement of Cash Flow Account Balance -
            ' Brought Forward".
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                If blnFromAccBalanceRpt = False Then
                    sReportTitle = "Statement of Cash Flow Account Balance - " & sPeriodText
                Else
                    sReportTitle = "Statement of Cash Flow Sub Category Account Balance"
                End If
                Param3.Value = cboEntity.Text("Fin_Entity_Main_Code")
                Param7.Value = True
                ' The lookup's display text becomes the selection line shown on the report.
                sSelectionText = cboEntity.Text
            Else
                If blnFromAccBalanceRpt = False Then
                    sReportTitle = "Consolidated Cash Flow Account Balance - " & sPeriodText
                Else
                    sReportTitle = "Consolidated Cash Flow Sub Category Account Balance"
                End If
                Param3.Value = cboGroup.Text("Fin_Entity_Main_Code")
                Param7.Value = False
                sSelectionText = cboGroup.Text
            End If

            'Parameter 4 : To Period Processing
            Param4.Value = gf_RetrieveCFPeriodCode(cboFromPeriod, blnIsBFReport)

            ' The level, remove-zero, show-account and proof-of-MI settings are fixed for this
            ' report rather than taken from the form.
            Param5.Value = 4 'Parameter 5
            Param6.Value = False 'Parameter 6
            Param8.Value = True 'Parameter 8
            Param9.Value = False 'Parameter 9
            ' The sub category code is passed in both the entity and the consolidated variants.
            Param10.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            ' The heading joins a resource text with the end date of the period chosen above,
            ' formatted as day, full month name and four-digit year. It depends on Param4 having
            ' been set first.
            rptTitle = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(Param4.Value, "EndDate")), "dd MMMM yyyy")

            'Return the output DataSet
            dsReport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                sStoreProcedureName, _
                New SqlParameter() {Param1, Param2, Param3, Param4, Param5, Param6, Param7, Param8, Param9, _
                                    Param10})

            'Call Report Viewer
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, _
                   dsReport, sReportTitle, sReportName, sReportFileName, _
                   sSelectionText, rptTitle))

        Catch ex As Exception
            ' Errors go through the handler and the report is simply not shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the database which period code to report on, given the chosen period and the
    ''' brought-forward flag, and returns it as a string. Any failure yields "0".
    ''' </summary>
    Private Function gf_RetrieveCFPeriodCode(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef blnIsBFReport As Boolean) As String
        Dim strPeriod As String
        Dim spName As String
        'Stored Procedure Parameters
        Dim Param1 As SqlParameter 'Parameter 1: Group Code
        Dim Param2 As SqlParameter 'Parameter 2: Period Code
        Dim Param3 As SqlParameter 'Parameter 3: IsBF
        Dim Param4 As SqlParameter 'Parameter 4: Run Period Code

        Try
            ' Default value in case the procedure call never sets it.
            strPeriod = "0"
            spName = "Movement_CashFlow_RetrievePeriod"

            Param1 = New SqlParameter("@FinGroup", SqlDbType.Int)
            Param2 = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Param3 = New SqlParameter("@IsBF", SqlDbType.Bit)
            Param4 = New SqlParameter("@PeriodCode", SqlDbType.Int)
            Param1.Value = FMergeBusiness.clsData.GroupId
            Param2.Value = cboFromPeriod.Text("Fin_Period_Code")
            Param3.Value = blnIsBFReport
            ' Only Param4 is an output; its value is read back after execution.
            Param4.Direction = ParameterDirection.Output

            ' This overload of gf_ExecuteStoredProcedure takes no leading Boolean, unlike the
            ' calls in gf_DeleteRecord.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      spName, _
                                      New SqlParameter() {Param1, Param2, Param3, Param4})
            ' If the procedure leaves the output as DBNull, converting it to String throws, and
            ' the Catch turns that into "0".
            strPeriod = Param4.Value
        Catch ex As Exception
            ' The error is not reported. The caller receives "0" and continues with it, as
            ' gf_ProcessReport does for both the stored procedure and the title date lookup.
            strPeriod = "0"
        End Try
        Return strPeriod
    End Function

    ''''''Save As Export

    Public Function gf_ExportCFReconciliation(ByRef sLocation As String, _
                                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                              ByRef txtTBBegin As DrateTix.FMerge_NumberBox, _
                                              ByRef txtJournalEntries As DrateTix.FMerge_NumberBox, _
                                              ByRef txtPreAcqBegin As DrateTix.FMerge_NumberBox, _
                                              ByRef txtDisposalBegin As DrateTix.FMerge_NumberBox, _
                                              ByRef txtTotalBegin As DrateTix.FMerge_NumberBox, _
                                              ByRef txtTBEndPeriod As DrateTix.FMerge_NumberBox, _
                                              ByRef txtJournalEntriesEnd As DrateTix.FMerge_NumberBox, _
                                              ByRef txtEndPreAcq As DrateTix.FMerge_NumberBox, _
                                              ByRef txtDisposal As DrateTix.FMerge_NumberBox, _
                                              ByRef txtTotalEnd As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFMv1 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFMv2 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFTrf1 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFTrf2 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFTrf3Group As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryCFTrf3Entity As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryNonCash1 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryNonCash2 As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryNCIAcqDisp As DrateTix.FMerge_NumberBox, _
                                              ByRef txtSummaryTotal As DrateTix.FMerge_NumberBox, _
                                              ByRef txtTBForex As DrateTix.FMerge_NumberBox, _
                                              ByRef txtCashFlowForex As DrateTix.FMerge_NumberBox, _
                                              ByRef txtAdjustedForex As DrateTix.FMerge_NumberBox, _
                                              ByRef txtNonCashWeightedAverage As DrateTix.FMerge_NumberBox, _
                                              ByRef txtAdjustedForexManual As DrateTix.FMerge_NumberBox, _
                                              ByRef txtVariance As DrateTix.FMerge_NumberBox, _
                                              ByRef dgCFMv1Top As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFMv2Top As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf1Top As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf2Top As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf3Top As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFTrf3Bottom As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFNonCash1 As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgCFNonCash2 As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgMIAcqDisp As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                              ByRef txtSummaryNCIPLGrp As DrateTix.FMerge_NumberBox,
                                              ByRef txtSummaryNCIPLEntity As DrateTix.FMerge_NumberBox,
                                              ByRef dgCFNCIPLTop As DrateTix.FMerge_DataGridViewEntry,
                                              ByRef dgCFNCIPLBottom As DrateTix.FMerge_DataGridViewEntry,
                                              ByRef txtCashFlowSubGroupForex As DrateTix.FMerge_NumberBox,
                                              ByRef txtAdjustedEquityForex As DrateTix.FMerge_NumberBox) As Boolean

        ' Saves the reconciliation screen to a file. It rebuilds the export tables from the form's
        ' totals and grids, then passes lDSExport to the supporting report's export routine.
        ' Returns False when that routine fails or an error occurs.
        Dim blnIsSaved As Boolean
        Dim sPeriod As String
        Dim sFileName As String

        Try
            blnIsSaved = True
            ' The period lookup's text is used only to build the file name.
            sPeriod = cboPeriod.Text

            ' Single-digit periods get a leading zero: "3" becomes "03", while "12" is kept as is.
            If sPeriod.Length = 1 Then
                sPeriod = "0" & sPeriod
            End If

            ' The name takes the form <short description>_<CurrentYear>_<period>_CF_Recon_<sub
            ' category text>_W; for period 3 the middle part reads _03_CF_Recon_.
            sFileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            sFileName = sFileName & "_" & CurrentYear & "_" & sPeriod & "_CF_Recon_" & cboSubCategory.Text & "_W"
            ' The assembled name is handed to gs_ReplaceFileNameNotAllowSpecialChar before it is
            ' used.
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' Clearing must come before building. The tables are fields reused on every export,
            ' and Columns.Add throws a duplicate-name exception if the old columns are still
            ' present.
            gf_ClearDatatable()
            gf_BuildDatatable()
            ' Fills the begin, end, forex and summary tables from the number boxes, relying on the
            ' columns just created by gf_BuildDatatable.
            gf_InitializeExportReconBeginEndForex(txtTBBegin,
                                                  txtJournalEntries,
                                                  txtPreAcqBegin,
                                                  txtDisposalBegin,
                                                  txtTotalBegin,
                                                  txtTBEndPeriod,
                                                  txtJournalEntriesEnd,
                                                  txtEndPreAcq,
                                                  txtDisposal,
                                                  txtTotalEnd,
                                                  txtSummaryCFMv1,
                                                  txtSummaryCFMv2,
                                                  txtSummaryCFTrf1,
                                                  txtSummaryCFTrf2,
                                                  txtSummaryCFTrf3Group,
                                                  txtSummaryCFTrf3Entity,
                                                  txtSummaryNonCash1,
                                                  txtSummaryNonCash2,
                                                  txtSummaryNCIAcqDisp,
                                                  txtSummaryTotal,
                                                  txtTBForex,
                                                  txtCashFlowForex,
                                                  txtAdjustedForex,
                                                  txtNonCashWeightedAverage,
                                                  txtAdjustedForexManual,
                                                  txtVariance,
                                                  txtSummaryNCIPLGrp,
                                                  txtSummaryNCIPLEntity,
                                                  txtCashFlowSubGroupForex,
                                                  txtAdjustedEquityForex)

            ' The sub category lookup is passed along with the grids that feed the detail tables.
            gf_InitializeExportDetailTable(cboSubCategory,
                                           dgCFMv1Top,
                                           dgCFMv2Top,
                                           dgCFTrf1Top,
                                           dgCFTrf2Top,
                                           dgCFTrf3Top,
                                           dgCFTrf3Bottom,
                                           dgCFNonCash1,
                                           dgCFNonCash2,
                                           dgMIAcqDisp,
                                           dgCFNCIPLTop,
                                           dgCFNCIPLBottom)

            ' lDSExport is not rebuilt in this method; it is what the export routine receives once
            ' the tables above have been filled.
            If pclsRptCFWizardReconciliationSupporting.gf_ExportReport(sLocation,
                                                                       sFileName,
                                                                       cboGroup,
                                                                       cboEntity,
                                                                       cboSubCategory,
                                                                       cboPeriod,
                                                                       lDSExport) = False Then
                ' Exit Function returns the function's implicit value, which is False here because
                ' no Return has run.
                blnIsSaved = False
                Exit Function
            End If

            Return blnIsSaved
        Catch ex As Exception
            ' The False argument selects the shared error handler's mode, and the caller then gets
            ' False.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

#Region "Export Other Function"

    ''' <summary>
    ''' Empties every export table of both rows and columns so that gf_BuildDatatable can define
    ''' them again. For each table the rows are cleared before the columns.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        ' Any exception is caught without being passed on, so the caller goes straight on to
        ' gf_BuildDatatable.
        Try
            dtExportRecon.Rows.Clear()
            dtExportRecon.Columns.Clear()

            dtExportBegin.Rows.Clear()
            dtExportBegin.Columns.Clear()

            dtExportCFMov1.Rows.Clear()
            dtExportCFMov1.Columns.Clear()

            dtExportCFMov2.Rows.Clear()
            dtExportCFMov2.Columns.Clear()

            dtExportCFTrf1.Rows.Clear()
            dtExportCFTrf1.Columns.Clear()

            dtExportCFTrf2.Rows.Clear()
            dtExportCFTrf2.Columns.Clear()

            dtExportCFTrf3Grp.Rows.Clear()
            dtExportCFTrf3Grp.Columns.Clear()

            dtExportCFTrf3Entity.Rows.Clear()
            dtExportCFTrf3Entity.Columns.Clear()

            dtExportCFNonCash1.Rows.Clear()
            dtExportCFNonCash1.Columns.Clear()

            dtExportCFNonCash2.Rows.Clear()
            dtExportCFNonCash2.Columns.Clear()

            dtExportCFNCIAcq.Rows.Clear()
            dtExportCFNCIAcq.Columns.Clear()

            dtExportCFNCIMIPLGrp.Rows.Clear()
            dtExportCFNCIMIPLGrp.Columns.Clear()

            dtExportCFNCIMIPLEntity.Rows.Clear()
            dtExportCFNCIMIPLEntity.Columns.Clear()

            dtExportForex.Rows.Clear()
            dtExportForex.Columns.Clear()

            dtExportEnd.Rows.Clear()
            dtExportEnd.Columns.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Defines the columns of each export table. Begin and End share one layout, and each
    ''' subgroup/entity pair differs only in its first column. Detail tables carry an RGroup text
    ''' column, while the summary tables carry RType. Amounts are Double everywhere except in the
    ''' reconciliation table, whose DetailAmt and TotalAmt are strings.
    ''' </summary>
    Private Sub gf_BuildDatatable()
        Try
            ' RowCode is Integer wherever it appears. Type.GetType("System.String") yields the
            ' same type as GetType(String).
            With dtExportRecon.Columns
                .Add("RowCode", GetType(Integer))
                .Add("SectionArea", Type.GetType("System.String"))
                .Add("Description", Type.GetType("System.String"))
                .Add("DetailAmt", Type.GetType("System.String"))
                .Add("TotalAmt", Type.GetType("System.String"))
                .Add("RType", Type.GetType("System.String"))
            End With

            With dtExportBegin.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", Type.GetType("System.String"))
                .Add("RSign", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", Type.GetType("System.String"))
            End With

            ' CFMov1 is keyed by SubGroup and CFMov2 by Entity; otherwise the two layouts are
            ' identical.
            With dtExportCFMov1.Columns
                .Add("SubGroup", Type.GetType("System.String"))
                .Add("Fin_HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("Fin_TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFMov2.Columns
                .Add("Entity", Type.GetType("System.String"))
                .Add("Fin_HeaderCode", Type.GetType("System.String"))
                .Add("Header", Type.GetType("System.String"))
                .Add("Fin_TransactionHeaderCode", Type.GetType("System.String"))
                .Add("TransactionHeader", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            ' The three transfer pairs share a debit and credit account code and description
            ' layout.
            With dtExportCFTrf1.Columns
                .Add("SubGroup", Type.GetType("System.String"))
                .Add("DrAccCode", Type.GetType("System.String"))
                .Add("DrAccDesc", Type.GetType("System.String"))
                .Add("CrAccCode", Type.GetType("System.String"))
                .Add("CrAccDesc", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFTrf2.Columns
                .Add("Entity", Type.GetType("System.String"))
                .Add("DrAccCode", Type.GetType("System.String"))
                .Add("DrAccDesc", Type.GetType("System.String"))
                .Add("CrAccCode", Type.GetType("System.String"))
                .Add("CrAccDesc", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFTrf3Grp.Columns
                .Add("SubGroup", Type.GetType("System.String"))
                .Add("DrAccCode", Type.GetType("System.String"))
                .Add("DrAccDesc", Type.GetType("System.String"))
                .Add("CrAccCode", Type.GetType("System.String"))
                .Add("CrAccDesc", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFTrf3Entity.Columns
                .Add("Entity", Type.GetType("System.String"))
                .Add("DrAccCode", Type.GetType("System.String"))
                .Add("DrAccDesc", Type.GetType("System.String"))
                .Add("CrAccCode", Type.GetType("System.String"))
                .Add("CrAccDesc", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            ' The non-cash tables hold a chart of account code with its Level4 text.
            With dtExportCFNonCash1.Columns
                .Add("SubGroup", Type.GetType("System.String"))
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFNonCash2.Columns
                .Add("Entity", Type.GetType("System.String"))
                .Add("COA_Code", Type.GetType("System.String"))
                .Add("Level4", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            ' The acquisition and disposal table has no subgroup or entity column, unlike the
            ' other detail tables.
            With dtExportCFNCIAcq.Columns
                .Add("CashFlow_Extra_Code", Type.GetType("System.String"))
                .Add("CashFlowExtra", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            ' These two pair a SubGroup or Entity column with the same extra-code layout as
            ' dtExportCFNCIAcq.
            With dtExportCFNCIMIPLGrp.Columns
                .Add("SubGroup", Type.GetType("System.String"))
                .Add("CashFlow_Extra_Code", Type.GetType("System.String"))
                .Add("CashFlowExtra", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            With dtExportCFNCIMIPLEntity.Columns
                .Add("Entity", Type.GetType("System.String"))
                .Add("CashFlow_Extra_Code", Type.GetType("System.String"))
                .Add("CashFlowExtra", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RGroup", Type.GetType("System.String"))
            End With

            ' Forex rows have no RSign column, unlike Begin and End.
            With dtExportForex.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", Type.GetType("System.String"))
            End With


            ' Same layout as dtExportBegin.
            With dtExportEnd.Columns
                .Add("RowCode", GetType(Integer))
                .Add("Description", Type.GetType("System.String"))
                .Add("RSign", Type.GetType("System.String"))
                .Add("Amount", GetType(Double))
                .Add("RType", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

End Class
