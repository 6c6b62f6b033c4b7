' Builds the SQL parameters and titles for the income statement and the statement of comprehensive
' income, runs the matching stored procedure, and, for the comprehensive income report, exports
' the result to Excel. gf_InitializeOCIRpt is the entry point for that report: it reads the
' compare checkbox and the radio buttons and calls a processing method. That method fills a
' DataSet and three ByRef strings (report name, entity or group name, period description);
' gf_InitializeOCIRpt then renames the table and exports. Each processing method chooses entity or
' group by whether the group lookup has a Fin_Entity_Main_Code. It chooses the period mode from
' the radio button passed in, compared by its Name with the last character removed. GroupId,
' intGroupId, CurrentYear and pclsPeriod are read from the class, and errors in the processing
' methods reach the caller's Catch.
Option Strict Off
Option Explicit On


Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsConstants
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsReportLog
Imports FMergeReport.clsReportView


Imports System.Text
Imports Microsoft.Reporting.WinForms
Imports FMergeControl.ControlMain
Imports FMergeBusiness.clsFunction
Imports FMergeBusiness.clsTranslateCode
Imports FMergeBusiness.clsPeriod
Imports FMergeBusiness.clsExtended
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Partial Public Class clsRptPackageFSBatch
    Inherits clsData



#Region "Statement of Comprehensive Income"


    ''' <summary>
    ''' Fills inDataset from Finproc_Rpt_ProfitLoss_Group and sets the report name, the display name
    ''' and a period description for the income statement. rdYearToPeriod decides the mode:
    ''' unchecked gives yearly, and checked gives quarterly or monthly depending on the control's
    ''' name.
    ''' </summary>
    Private Sub gf_ProcessPLRptGroup(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef cboFormatType As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String)


        ' Every error in this method is passed on to the caller. On failure, inDataset and the ByRef
        ' strings keep whatever the caller passed in.
        Try

            Dim paramFromGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramShowDetail As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramCashFlow As New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            Dim paramCustomReport As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            Dim paramReportType As New SqlClient.SqlParameter("@iReportType", SqlDbType.Int)
            Dim paramCustomDetailTotalOnly As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' @FinGroup always takes the class GroupId, while @FinEntity below takes either the
            ' entity's or the group's code.
            paramFromGroup.Value = GroupId
            paramFinParent.Value = Nothing
            ' An empty Fin_Entity_Main_Code on the group lookup means no group is chosen, so the
            ' report runs for the single entity. @bGroupOnly is False in both branches here,
            ' unlike the comprehensive income methods.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                sReportName = "Income Statement"
                strGroupName = cboEntity.Text
            Else
                paramFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                sReportName = "Consolidated Income Statement"
                strGroupName = cboGroup.Text
            End If
            ' The same period code sets @FinToPeriod and, in the monthly and yearly cases, is the
            ' key for the EndDate lookup in the description.
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowDetail.Value = chkShowDetail.Checked
            paramCashFlow.Value = False


            ' Only this method sends @intCustomize and @CustomDetailTotalOnly, taken from the
            ' format type lookup and its checkbox.
            paramCustomReport.Value = cboFormatType.Text("Fin_CustomReport")
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked


            Dim stPeriod As String = Nothing
            Dim strControlName As String
            ' Unchecked means yearly mode, so @iReportType becomes 2. Checked means quarterly or
            ' monthly, chosen below by the control's name.
            If rdYearToPeriod.Checked = True Then

                stPeriod = " BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                strControlName = rdYearToPeriod.Name
                ' Drops the last character of the control's name before comparing. A name such as
                ' "rdYearToQuarterX" becomes "rdYearToQuarter" and selects the quarterly branch. A
                ' name exactly "rdYearToQuarter" becomes "rdYearToQuarte" and falls to monthly. An
                ' empty name makes Substring raise.
                strControlName = strControlName.Substring(0, strControlName.Length - 1)

                If strControlName = "rdYearToQuarter" Then
                    Dim sql As String

                    ' Lists every period of the chosen quarter in the current fiscal year for the
                    ' group, newest first, so the last row is the earliest period.
                    sql = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " _
                        & " WHERE M_Year.FiscalYear=@FiscalYear " _
                        & " AND M_Period.Fin_Quater_Code=@QuarterCode" _
                        & " AND M_Period.GroupCode=@GroupCode" _
                        & " ORDER BY FiscalPeriod DESC"

                    Dim dsTblPeriod As DataSet
                    ' The quarter code passed is the lookup's display text, not a code column, and
                    ' the group filter uses GroupId.
                    dsTblPeriod = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, _
                                        New SqlClient.SqlParameter("@FiscalYear", CurrentYear), _
                                        New SqlClient.SqlParameter("@QuarterCode", cboFromPeriod.Text), _
                                        New SqlClient.SqlParameter("@GroupCode", GroupId))

                    If dsTblPeriod.Tables(0).Rows.Count > 0 Then
                        stPeriod = " BETWEEN '" & dsTblPeriod.Tables(0).Rows(dsTblPeriod.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & " AND '" & dsTblPeriod.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If
                    ' Row 0 is the latest period, so the date shown is the quarter end. This line
                    ' sits outside the row-count check. With no rows it raises, the Catch below
                    ' passes it on and the stored procedure is not called.
                    strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsTblPeriod.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                    ' In this procedure's parameter, 1 means quarterly, 0 monthly and 2 yearly.
                    paramReportType.Value = 1


                End If

                ' Runs exactly when the quarterly block above did not, so each checked case sets
                ' @iReportType once.
                If strControlName <> "rdYearToQuarter" Then

                    ' Monthly description: the resource text plus the selected period's EndDate,
                    ' formatted as day, abbreviated month and four-digit year.
                    strReportDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    paramReportType.Value = 0
                End If

            Else
                strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                paramReportType.Value = 2
            End If


            ' Runs only after every parameter and the description are set. A failure anywhere
            ' earlier skips the call and leaves inDataset unchanged.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLoss_Group", _
                                         paramFromGroup, paramFinParent, paramFinEntity, paramToPeriod, paramLevel, paramRemoveZero, _
                                         paramGroupOnly, paramShowDetail, paramCashFlow, paramCustomReport, paramReportType, paramCustomDetailTotalOnly)


        Catch ex As Exception
            Throw
        Finally
        End Try


    End Sub
    ''' <summary>
    ''' Entry point for the comprehensive income export: runs the processing method that matches the
    ''' options and exports the result through gclsReport.gf_ExportExcel. It returns False with the
    ''' message in sErrorMsg on any exception.
    ''' </summary>
    Private Function gf_InitializeOCIRpt(ByRef chkCompare As CheckBox, _
                                        ByRef rdYearToPeriod As RadioButton, _
                                        ByRef rdYearToQuarter As RadioButton, _
                                        ByRef rdYearToDate As RadioButton, _
                                        ByRef rdAnalysisYearly As RadioButton, _
                                        ByRef rdAnalysisQuarterly As RadioButton, _
                                        ByRef rdAnalysisComparison As RadioButton, _
                                        ByRef rdMultipleQuarterly As RadioButton, _
                                        ByRef rdAnalysisComparisonYTD As RadioButton, _
                                        ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef chkRemoveZero As CheckBox, _
                                        ByRef chkShowDetail As CheckBox, _
                                        ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                        ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                        ByRef sWsDesc As String, _
                                        ByRef sErrorMsg As String) As Boolean


        Try
            ' Returns True unless an exception reaches the Catch below, and sErrorMsg is written
            ' only in that case. Errors inside the gf_ProcessOCIRpt* methods are passed on to
            ' that Catch.
            gf_InitializeOCIRpt = True
            ' Starts empty. If no checked option matches below, this empty DataSet and the three
            ' empty strings still go to the rename and export steps.
            Dim gdsData As New DataSet
            Dim sRDLCFileName As String = "Rpt_StatementComprehensiveIncome.rdlc"
            Dim sTblName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sFinStatementType As String = ""
            Dim sFYFP As String = ""
            Dim sHRFP As String = ""
            ' A new viewer is created on each call and handed to the export, which uses the fixed
            ' RDLC file and table name above.
            Dim rptCr As New ReportViewer()

            ' The two chkCompare blocks exclude each other. Unchecked runs the single-report and
            ' multi-period variants, and checked runs the condensed variant.
            If chkCompare.Checked = False Then
                'RETRIEVE the report
                If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then
                    ' The three trailing strings receive, by position, the report name, the entity
                    ' or group name and the period description that the export uses. If only
                    ' rdYearToDate is checked, the unchecked rdYearToPeriod is passed, and
                    ' gf_ProcessOCIRpt takes its yearly branch.
                    gf_ProcessOCIRpt(cboFromPeriod, cboGroup, cboEntity, _
                                     chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, gdsData, sFinStatementType, sFYFP, sHRFP)
                End If

                ' Passes rdYearToQuarter itself as the mode control, so the checked branch and the
                ' name test inside gf_ProcessOCIRpt select quarterly.
                If rdYearToQuarter.Checked = True Then
                    gf_ProcessOCIRpt(cboFromPeriod, cboGroup, cboEntity, _
                                   chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, gdsData, sFinStatementType, sFYFP, sHRFP)

                End If
                ' The checks are independent Ifs. If more than one option were checked, each
                ' matching method would run in turn and the last would replace gdsData and the
                ' strings.
                If rdAnalysisComparison.Checked = True Then
                    gf_ProcessOCIRptMutiP(cboFromPeriod, cboGroup, cboEntity, _
                                    chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisComparison, gdsData, sFinStatementType, sFYFP, sHRFP)

                End If

                ' This variant gets no radio button, so its mode is not taken from a control name.
                If rdMultipleQuarterly.Checked = True Then
                    gf_ProcessOCIRptMutiQtr(cboFromPeriod, cboGroup, cboEntity, _
                                    chkRemoveZero, chkShowDetail, cboLevel, gdsData, sFinStatementType, sFYFP, sHRFP)
                End If


                ' Same method as the comparison option above. The control name passed is what
                ' switches gf_ProcessOCIRptMutiP from monthly to YTD.
                If rdAnalysisComparisonYTD.Checked = True Then
                    gf_ProcessOCIRptMutiP(cboFromPeriod, cboGroup, cboEntity, _
                                   chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisComparisonYTD, gdsData, sFinStatementType, sFYFP, sHRFP)
                End If




            End If


            If chkCompare.Checked = True Then


                ' Yearly and quarterly condensed reports share one method, which tells them apart
                ' by the control name passed.
                If rdAnalysisYearly.Checked = True Then
                    gf_ProcessOCIRptCondensed(cboFromPeriod, cboGroup, cboEntity, _
                                   chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, gdsData, sFinStatementType, sFYFP, sHRFP)

                End If

                If rdAnalysisQuarterly.Checked = True Then
                    gf_ProcessOCIRptCondensed(cboFromPeriod, cboGroup, cboEntity, _
                                  chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisQuarterly, gdsData, sFinStatementType, sFYFP, sHRFP)

                End If
            End If

            ' The table is renamed to sTblName because that same name is passed to the export
            ' along with the RDLC file.
            ps_ChangeDSTblName(gdsData, sTblName)

            ' The processing method's report name, display name and description are passed here as
            ' sFinStatementType, sFYFP and sHRFP.
            gclsReport.gf_ExportExcel(rptCr, gdsData, sFinStatementType, sTblName, sRDLCFileName, sFYFP, sHRFP, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            ' Only the message is kept, and the False return tells the caller the export did not
            ' happen.
            sErrorMsg = ex.Message
            Return False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Fills inDataset from Finproc_Rpt_StatementOfComprehensiveIncome for one period, quarter or
    ''' year. It sets the same three strings as gf_ProcessPLRptGroup but sends two report-type
    ''' codes.
    ''' </summary>
    Private Sub gf_ProcessOCIRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef inDataset As DataSet, _
                                ByRef sReportName As String, _
                                ByRef strGroupName As String, _
                                ByRef strReportDesc As String)


        ' Errors are passed on to the caller, which reports them through sErrorMsg when called
        ' from gf_InitializeOCIRpt.
        Try

            Dim paramFromGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramShowDetail As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            ' These parameter names differ from the income statement method: @CashFlow replaces
            ' @ProofOfMI, and @RptType is added.
            Dim paramCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paramReportType As New SqlClient.SqlParameter("@RptType", SqlDbType.Int)
            Dim paramReportType2 As New SqlClient.SqlParameter("@iReportType", SqlDbType.Int)

            paramFromGroup.Value = GroupId
            paramFinParent.Value = Nothing
            ' Here @bGroupOnly is True for a single entity and False for a group, the opposite
            ' pairing to gf_ProcessPLRptGroup, which sends False for both.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Comprehensive Income"
                paramGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Comprehensive Income"
                paramFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowDetail.Value = chkShowDetail.Checked
            paramCashFlow.Value = False
            Dim stPeriod As String = Nothing
            Dim strControlName As String
            ' Unchecked is yearly. gf_InitializeOCIRpt reaches this when only rdYearToDate is
            ' checked, because it passes the unchecked rdYearToPeriod.
            If rdYearToPeriod.Checked = True Then

                stPeriod = " BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                strControlName = rdYearToPeriod.Name
                ' Same rule as the income statement: only a name that reads "rdYearToQuarter"
                ' after its last character is removed selects quarterly.
                strControlName = strControlName.Substring(0, strControlName.Length - 1)

                If strControlName = "rdYearToQuarter" Then

                    Dim sql As String

                    sql = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " _
                        & " WHERE M_Year.FiscalYear=@FiscalYear " _
                        & " AND M_Period.Fin_Quater_Code=@QuarterCode" _
                        & " AND M_Period.GroupCode=@GroupCode" _
                        & " ORDER BY FiscalPeriod DESC"

                    Dim dsTblPeriod As DataSet
                    ' Unlike gf_ProcessPLRptGroup, the group filter here uses intGroupId rather
                    ' than GroupId.
                    dsTblPeriod = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, _
                                        New SqlClient.SqlParameter("@FiscalYear", CurrentYear), _
                                        New SqlClient.SqlParameter("@QuarterCode", cboFromPeriod.Text), _
                                        New SqlClient.SqlParameter("@GroupCode", intGroupId))

                    If dsTblPeriod.Tables(0).Rows.Count > 0 Then
                        stPeriod = " BETWEEN '" & dsTblPeriod.Tables(0).Rows(dsTblPeriod.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & " AND '" & dsTblPeriod.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If

                    ' Row 0 is the quarter's last period, so its EndDate is the quarter end. With
                    ' no rows this raises before the procedure call, and the Catch below passes it on.
                    strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsTblPeriod.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                    ' The two codes count in opposite directions. Quarterly sends "2" and 1,
                    ' monthly "1" and 0, and yearly "0" and 2. The string values are assigned to
                    ' an Int parameter.
                    paramReportType.Value = "2"
                    paramReportType2.Value = 1


                End If

                If strControlName <> "rdYearToQuarter" Then

                    ' Description for the monthly case, built from the selected period's EndDate.
                    strReportDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    paramReportType.Value = "1"
                    paramReportType2.Value = 0
                End If

            Else
                ' Yearly also uses the selected period's EndDate, so the date shown is the chosen
                ' period's end, not the fiscal year's last period.
                strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                paramReportType.Value = "0"
                paramReportType2.Value = 2
            End If

            ' Eleven parameters, with no customization flags, unlike the income statement call.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_StatementOfComprehensiveIncome", _
                                         paramFromGroup, paramFinParent, paramFinEntity, paramToPeriod, paramLevel, paramRemoveZero, _
                                         paramGroupOnly, paramShowDetail, paramCashFlow, paramReportType, paramReportType2)


        Catch ex As Exception
            Throw
        Finally
        End Try


    End Sub
    Private Sub gf_ProcessOCIRptCondensed(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef chkRemoveZero As CheckBox, _
                              ByRef chkShowDetail As CheckBox, _
                              ByRef cboLevel As DrateTix.FMerge_LookUp, _
                              ByRef rdYearToPeriod As RadioButton, _
                              ByRef inDataset As DataSet, _
                              ByRef sReportName As String, _
                              ByRef strGroupName As String, _
                              ByRef strReportDesc As String)


        Try

            Dim paramFromGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramShowDetail As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            ' A single report-type code: 0 for yearly and 1 for quarterly.
            Dim paramReportType As New SqlClient.SqlParameter("@intReportType", SqlDbType.Int)


            paramFromGroup.Value = clsData.intGroupId
            paramFinParent.Value = Nothing
            Dim sProcName As String
            ' The name text and @bGroupOnly follow the same entity or group rule as
            ' gf_ProcessOCIRpt.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Comprehensive Income"
                strGroupName = cboEntity.Text
                paramGroupOnly.Value = True
            Else
                sReportName = "Consolidated Statement of Comprehensive Income"
                strGroupName = cboGroup.Text
                paramGroupOnly.Value = False
            End If
            paramFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' The @FinGroup value set above is overwritten here with the selected group's code
            ' when a group is selected.
            ' @FinEntity always takes the entity's code, whichever branch ran above.
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then paramFromGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowDetail.Value = chkShowDetail.Checked
            ' An empty Name makes Substring raise, which the Catch passes to the caller.
            Dim strControlName As String = rdYearToPeriod.Name
            strControlName = strControlName.Substring(0, strControlName.Length - 1)
            ' Only a name that reads "rdAnalysisQuarterly" after its last character is removed
            ' gives 1. For example, "rdAnalysisQuarterly1" gives 1, while any other name,
            ' including the yearly radio's, gives 0.
            If strControlName <> "rdAnalysisQuarterly" Then

                paramReportType.Value = 0
            Else
                paramReportType.Value = 1
            End If

            sProcName = "Finproc_Rpt_StatementOfComprehensiveIncome_Condensed"
            ' The date comes from the latest period of the current year, found through
            ' gf_retrieveMaxPeriod, not from the selected period. All modes share the
            ' "PLReportTitle" text.
            strReportDesc = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(gf_retrieveMaxPeriod(clsData.CurrentYear)), "EndDate")), "dd MMM yyyy")

            ' The procedure name is fixed above, so both modes call the same procedure and differ
            ' only in @intReportType.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, _
                                            paramFromGroup, paramFinParent, paramFinEntity, paramToPeriod, paramLevel, paramRemoveZero, _
                                            paramGroupOnly, paramShowDetail, paramCashFlow, paramReportType)


        Catch ex As Exception
            Throw
        Finally
        End Try


    End Sub
    ''' <summary>
    ''' Fills inDataset from the multiple-period comprehensive income procedure in monthly or YTD
    ''' form. It appends the form to the report name.
    ''' </summary>
    Private Sub gf_ProcessOCIRptMutiP(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef chkRemoveZero As CheckBox, _
                                     ByRef chkShowDetail As CheckBox, _
                                     ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                     ByRef rdYearToPeriod As RadioButton, _
                                     ByRef inDataset As DataSet, _
                                     ByRef sReportName As String, _
                                     ByRef strGroupName As String, _
                                     ByRef strReportDesc As String)


        Try

            Dim paramFromGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramShowDetail As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paramReportType As New SqlClient.SqlParameter("@intReportType", SqlDbType.Int)

            ' Entity or group selection follows the same rule as gf_ProcessOCIRpt, including
            ' @bGroupOnly True for a single entity.
            paramFromGroup.Value = GroupId
            paramFinParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Comprehensive Income"
                paramGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Comprehensive Income"
                paramFinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowDetail.Value = chkShowDetail.Checked
            Dim strControlName As String = rdYearToPeriod.Name
            strControlName = strControlName.Substring(0, strControlName.Length - 1)
            ' 0 (monthly) only when the name minus its last character is exactly
            ' "rdAnalysisComparison". For example, "rdAnalysisComparison1" gives 0, while
            ' "rdAnalysisComparisonYTD1" becomes "rdAnalysisComparisonYTD" and gives 1 (YTD).
            If strControlName = "rdAnalysisComparison" Then

                paramReportType.Value = 0
            Else
                paramReportType.Value = 1
            End If
            ' Both forms use the "PLReportYearly" text with the selected period's EndDate.
            strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' With Option Strict Off, Value (an Object) is compared to 0 late-bound. For example,
            ' 0 appends " (Multi-period Monthly)" and 1 appends " (Multi-period YTD)".
            If paramReportType.Value = 0 Then sReportName = sReportName & " (Multi-period Monthly)" Else sReportName = sReportName & " (Multi-period YTD)"

            ' Same ten parameter names as the condensed call, but here @FinEntity holds the group
            ' code when a group is chosen.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_StatementOfComprehensiveIncome_MultiplePeriod", _
                                         paramFromGroup, paramFinParent, paramFinEntity, paramToPeriod, paramLevel, paramRemoveZero, _
                                         paramGroupOnly, paramShowDetail, paramCashFlow, paramReportType)


        Catch ex As Exception
            Throw
        Finally
        End Try


    End Sub


#End Region


End Class
