' Produces the disclosure-items profit and loss report as an Excel export. gf_InitializeDiscRpt
' reads the compare checkbox and the period radios, calls one fill routine to run a disclosure
' stored procedure, then passes the resulting data set, report name, group name and description to
' gclsReport.gf_ExportExcel with the Rpt_ProfitLoss.rdlc layout. Each fill routine builds a
' similar SqlParameter set from the group, entity, period, level and checkbox controls. It chooses
' entity-only or consolidated output by whether a group code is selected, and returns its results
' through ByRef arguments that replace the caller's variables. The fill routines rethrow their
' errors, so the single Catch in gf_InitializeDiscRpt turns them into sErrorMsg and a False
' result.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms

Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

    ''' <summary>
    ''' Function to review disclosure report
    ''' View data Fmerge database and print into excel 
    ''' </summary>
    Private Function gf_InitializeDiscRpt(ByRef chkCompare As Windows.Forms.CheckBox, ByRef rdYearToPeriod As Windows.Forms.RadioButton, ByRef rdYearToQuarter As Windows.Forms.RadioButton,
                                    ByRef rdYearToDate As Windows.Forms.RadioButton, ByRef rdAnalysisYearly As Windows.Forms.RadioButton, ByRef rdAnalysisQuarterly As Windows.Forms.RadioButton, ByRef rdAnalysisComparison As Windows.Forms.RadioButton,
                                    ByRef rdMultipleQuarterly As Windows.Forms.RadioButton, ByRef rdAnalysisComparisonYTD As Windows.Forms.RadioButton, ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As Windows.Forms.CheckBox, ByRef chkShowDetail As Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp,
                                    ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox, ByRef txtLocation As DrateTix.FMerge_TextBox,
                                    ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            ' The result starts as True and is set to False only in the Catch. A run where no
            ' radio branch matches still exports whatever MyDataset holds and reports success.
            gf_InitializeDiscRpt = True
            Dim MyDataset As New DataSet

            ' The layout file and the data set name are both handed to the export; the loop after
            ' the branches renames the first result table to sDstName before that call.
            Dim sRptFileName As String = "Rpt_ProfitLoss.rdlc"
            Dim sDstName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strSP As String
            Dim strGroupName As String = ""
            Dim strReportName As String = ""
            Dim strReportDesc As String = ""
            Dim rptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            ' singleDT stays 0 and is passed as intCustomize to every fill routine, so
            ' @intCustomize is 0 for each report started from this method.
            Dim singleDT As Integer = 0
            '------------------------
            '20101118 change report name 
            ' Getting Group Customize DataSet
            '------------------------
            Dim strSQL As String = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) " & _
                              "WHERE GroupCode = '" & clsData.GroupId & "' AND Custom_Rpt_Code = 'IS003'"

            Dim dsCustomReport As DataSet = clsConnection.gf_ExecuteDataset(strSQL)
            ' MyDataset is only a starting object here. Each fill routine below assigns a new
            ' DataSet to it through its ByRef parameter, and the loop after the branches names the
            ' first table of whatever set results.
            ps_ChangeDSTblName(MyDataset, sDstName)

            ' Without comparison, the period radios pick one of the non-condensed routines. The If
            ' blocks are independent, so if more than one ran, the last one's data set and names
            ' would be the ones exported.
            If Not chkCompare.Checked Then
                ' Year-to-period and year-to-date both go through gf_ProcessDiscRpt with the
                ' year-to-period radio. When only year-to-date is checked, that radio is
                ' unchecked, so the routine takes its yearly branch with @iReportType 2.
                If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then
                    '------------------------
                    '20101118 change report name 
                    ' Getting Group Customize DataSet
                    '------------------------
                    gf_ProcessDiscRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, singleDT, chkCustomDetailTotalOnly, MyDataset, strReportName, strGroupName, strReportDesc)
                End If

                ' The quarter radio, checked here, sends gf_ProcessDiscRpt into its period branch,
                ' where the control's Name then decides between the quarterly and monthly paths.
                If rdYearToQuarter.Checked Then
                    '------------------------
                    '20101118 change report name 
                    ' Getting Group Customize DataSet
                    '------------------------
                    gf_ProcessDiscRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, singleDT, chkCustomDetailTotalOnly, MyDataset, strReportName, strGroupName, strReportDesc)
                End If
                ' For the monthly multi-period comparison, the procedure name chosen here also
                ' selects the "(Multi-period Monthly)" suffix inside gf_ProcessDiscRptMutiP.
                If rdAnalysisComparison.Checked Then
                    strSP = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly_DisclosureItems"
                    gf_ProcessDiscRptMutiP(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, singleDT, chkCustomDetailTotalOnly, strSP, MyDataset, strReportName, strGroupName, strReportDesc)
                End If
                ' Multiple quarters has its own routine, with a fixed procedure and report names,
                ' so no procedure name is passed.
                If rdMultipleQuarterly.Checked Then
                    '------------------------
                    '20101118 change report name 
                    ' Getting Group Customize DataSet
                    '------------------------
                    gf_ProcessDiscRptMutiQtr(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, singleDT, chkCustomDetailTotalOnly, MyDataset, strReportName, strGroupName, strReportDesc)
                End If
                'remark 20111216 multiple period should is year to date
                If rdAnalysisComparisonYTD.Checked Then
                    ' Any procedure name other than the monthly one gets the "(Multi-period YTD)"
                    ' suffix in gf_ProcessDiscRptMutiP.
                    strSP = "Finproc_Rpt_ProfitLossMultiplePeriod_DisclosureItems"
                    gf_ProcessDiscRptMutiP(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, singleDT, chkCustomDetailTotalOnly, strSP, MyDataset, strReportName, strGroupName, strReportDesc)
                End If
            End If

            ' With comparison checked, both analysis radios use the condensed routine. That
            ' routine picks the yearly or the quarterly procedure from whether the radio it
            ' receives is checked.
            If chkCompare.Checked Then
                If rdAnalysisYearly.Checked Then
                    gf_ProcessDiscRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, singleDT, chkCustomDetailTotalOnly, MyDataset, strReportName, strGroupName, strReportDesc)
                End If

                If rdAnalysisQuarterly.Checked Then
                    gf_ProcessDiscRptCondensed(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, singleDT, chkCustomDetailTotalOnly, MyDataset, strReportName, strGroupName, strReportDesc)
                End If
            End If

            With MyDataset
                If .Tables.Count > 0 Then
                    For iCnt As Integer = 0 To .Tables.Count - 1
                        ' Only the table at index 0 is renamed to sDstName, matching the data set
                        ' name given to the export. Any further tables keep the names the
                        ' procedure returned, and an empty data set skips the loop.
                        If iCnt = 0 Then
                            .Tables(iCnt).TableName = sDstName
                        End If
                    Next
                End If
            End With

            ' The report name, group name and description written by the fill routine go to the
            ' export along with the output location from txtLocation and sWsDesc. The export runs
            ' even if no branch above filled the data set.
            gclsReport.gf_ExportExcel(rptViewer, MyDataset, strReportName, sDstName, sRptFileName, strGroupName, strReportDesc, txtLocation.Text, sWsDesc)

        Catch er As Exception
            ' Every exception ends here, including those rethrown by the fill routines. Its
            ' message is returned through sErrorMsg and the function returns False, so a failure
            ' while filling skips the export.
            sErrorMsg = er.Message
            gf_InitializeDiscRpt = False
        End Try
    End Function

    Private Sub gf_ProcessDiscRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As Windows.Forms.CheckBox, ByRef chkShowDetail As Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As Windows.Forms.RadioButton, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox, ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try
            ' Twelve parameters are built. Stored procedure parameters are bound by name, so each
            ' name here must match the procedure's own parameter name.
            Dim int_FinGroup As SqlParameter = New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim int_FinParent As SqlParameter = New SqlParameter("@FinParent", SqlDbType.Int)
            Dim int_FinEntity As SqlParameter = New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim int_FinToPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim int_intLevel As SqlParameter = New SqlParameter("@intLevel", SqlDbType.Int)
            Dim bit_bRemoveZero As SqlParameter = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim bit_bGroupOnly As SqlParameter = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim bit_CashFlow As SqlParameter = New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim bit_ShowAcc As SqlParameter = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim int_intCustomize As SqlParameter = New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim int_iReportType As SqlParameter = New SqlParameter("@iReportType", SqlDbType.Int)
            Dim bit_CustomDetailTotalOnly As SqlParameter = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            Dim strPeriodCode As String
            Dim strSQL As String
            Dim strPeriodYearCode As String

            int_FinGroup.Value = clsData.GroupId
            int_FinParent.Value = Nothing
            ' A blank group code means entity-only output: the entity code goes to @FinEntity with
            ' @bGroupOnly True and the plain report name. Any group code switches to the
            ' consolidated name, the group code and @bGroupOnly False. The display text of the
            ' chosen lookup becomes strGroupName.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                int_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Disclosure Items"
                bit_bGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Disclosure Items"
                int_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                bit_bGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If
            ' The selected period code, the level ParameterID and the checkbox states map directly
            ' onto procedure parameters. @CashFlow is fixed at False for this report.
            int_FinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            int_intLevel.Value = cboLevel.Text("ParameterID")
            bit_bRemoveZero.Value = chkRemoveZero.Checked
            bit_CashFlow.Value = False
            bit_ShowAcc.Value = chkShowDetail.Checked
            int_intCustomize.Value = intCustomize
            bit_CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Only a checked radio takes the period path. An unchecked one, as for year-to-date
            ' from the caller, goes to the yearly description with @iReportType 2.
            If rdYearToPeriod.Checked Then
                strPeriodCode = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                strPeriodYearCode = rdYearToPeriod.Name
                ' Dropping the last two characters of the control's Name is what identifies the
                ' quarter radio. A Name of rdYearToQuarter followed by exactly two characters, 17
                ' in all, trims to rdYearToQuarter and matches. A 15-character Name of just
                ' rdYearToQuarter trims to rdYearToQuart and takes the monthly path instead.
                strPeriodYearCode = strPeriodYearCode.Substring(0, strPeriodYearCode.Length - 2)
                If strPeriodYearCode = "rdYearToQuarter" Then
                    ' Finds every period of the selected quarter in the current fiscal year for
                    ' this group, newest first, so row 0 is the last period of the quarter.
                    strSQL = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                             " WHERE M_Year.FiscalYear=@FiscalYear " & _
                             " AND M_Period.Fin_Quater_Code= @QuarterCode" & _
                             " AND M_Period.GroupCode=@GroupCode" & _
                             " ORDER BY FiscalPeriod DESC "

                    Dim str_FiscalYear As SqlParameter = New SqlParameter("@FiscalYear", SqlDbType.VarChar)
                    Dim str_QuarterCode As SqlParameter = New SqlParameter("@QuarterCode", SqlDbType.VarChar)
                    Dim int_GroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
                    str_FiscalYear.Value = clsData.CurrentYear
                    ' The quarter code is matched against the lookup's display text, not its
                    ' Fin_Period_Code value.
                    str_QuarterCode.Value = cboFromPeriod.Text
                    int_GroupCode.Value = clsData.GroupId

                    Dim dsFiscalPeriod As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, str_FiscalYear, str_QuarterCode, int_GroupCode)

                    If dsFiscalPeriod.Tables(0).Rows.Count > 0 Then
                        strPeriodCode = " BETWEEN '" & dsFiscalPeriod.Tables(0).Rows(dsFiscalPeriod.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & " AND '" & dsFiscalPeriod.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If

                    ' The quarterly description takes EndDate from row 0, the latest period of the
                    ' quarter, formatted as day, short month name and four-digit year. If the
                    ' query returns no rows, Rows(0) throws and the caller reports the message
                    ' through sErrorMsg.
                    strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsFiscalPeriod.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    int_iReportType.Value = 1
                End If

                ' Any other checked radio is treated as monthly: the description takes the EndDate
                ' of the selected period itself, and @iReportType is 0.
                If strPeriodYearCode <> "rdYearToQuarter" Then
                    strReportDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(int_FinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    int_iReportType.Value = 0
                End If
            Else
                ' The yearly description is also dated by the selected period's EndDate, whereas
                ' the condensed yearly branch uses the highest period of the current year.
                strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(int_FinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                int_iReportType.Value = 2
            End If

            ' The procedure receives all twelve parameters, @iReportType included, and the
            ' returned DataSet replaces the caller's through the ByRef argument.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            "Finproc_Rpt_ProfitLoss_DisclosureItems", int_FinGroup, int_FinParent, int_FinEntity, _
            int_FinToPeriod, int_intLevel, bit_bRemoveZero, bit_bGroupOnly, bit_CashFlow, bit_ShowAcc, _
            int_intCustomize, int_iReportType, bit_CustomDetailTotalOnly)
        Catch ex As Exception
            ' Throw without an argument rethrows with the original stack trace and leaves error
            ' reporting to gf_InitializeDiscRpt.
            Throw
        End Try
    End Sub

    '------------------------
    '20101118 change report name 
    ' Getting Group Customize DataSet
    '------------------------
    Private Sub gf_ProcessDiscRptCondensed(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As Windows.Forms.CheckBox, ByRef chkShowDetail As Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As Windows.Forms.RadioButton, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox, ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        ' Fills inDataset from one of the condensed disclosure procedures for the comparison mode.
        ' Unlike gf_ProcessDiscRpt, it sends no @iReportType, so eleven parameters go to the
        ' procedure, and the radio passed in only chooses the procedure and the description.
        Try
            Dim int_FinGroup As SqlParameter = New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim int_FinParent As SqlParameter = New SqlParameter("@FinParent", SqlDbType.Int)
            Dim int_FinEntity As SqlParameter = New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim int_FinToPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim int_intLevel As SqlParameter = New SqlParameter("@intLevel", SqlDbType.Int)
            Dim bit_bRemoveZero As SqlParameter = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim bit_bGroupOnly As SqlParameter = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim bit_CashFlow As SqlParameter = New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim bit_ShowAcc As SqlParameter = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            Dim int_intCustomize As SqlParameter = New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim bit_CustomDetailTotalOnly As SqlParameter = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            Dim strSP As String

            int_FinGroup.Value = clsData.GroupId
            ' Report and group names follow the same blank-group rule as the other routines, but
            ' the entity and group codes are assigned separately below.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Disclosure Items"
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Disclosure Items"
                strGroupName = cboGroup.Text
            End If
            ' The condensed procedures get the entity code as @FinParent and the group code as
            ' @FinEntity, with @bGroupOnly always False. This differs from the other report types,
            ' which pass one of the two as @FinEntity and leave @FinParent as Nothing. A blank code
            ' is likewise left as Nothing.
            If cboEntity.Text("Fin_Entity_Main_Code") <> "" Then int_FinParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then int_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            bit_bGroupOnly.Value = False

            int_FinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            int_intLevel.Value = cboLevel.Text("ParameterID")
            bit_bRemoveZero.Value = chkRemoveZero.Checked
            bit_CashFlow.Value = False
            bit_ShowAcc.Value = chkShowDetail.Checked
            int_intCustomize.Value = intCustomize
            bit_CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' A checked radio selects the condensed yearly procedure. Its description is dated by
            ' the EndDate of the highest period of clsData.CurrentYear from
            ' clsExtended.gf_retrieveMaxPeriod, whatever period was picked. An unchecked radio
            ' selects the quarterly procedure, dated by the chosen period's EndDate.
            If rdYearToPeriod.Checked Then
                strSP = "Finproc_Rpt_ProfitLossCondensedYear_DisclosureItems"
                strReportDesc = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMM yyyy")
            Else
                strSP = "Finproc_Rpt_ProfitLossCondensedQuarterly_DisclosureItems"
                strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(int_FinToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If

            ' Both condensed procedures receive the same parameter list in this one call, so a
            ' change to either procedure's parameters affects this shared call.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            strSP, int_FinGroup, int_FinParent, int_FinEntity, _
            int_FinToPeriod, int_intLevel, bit_bRemoveZero, bit_bGroupOnly, bit_CashFlow, bit_ShowAcc, _
            int_intCustomize, bit_CustomDetailTotalOnly)
        Catch ex As Exception
            ' Rethrows to the single handler in gf_InitializeDiscRpt, as in the other fill
            ' routines.
            Throw
        End Try
    End Sub

    Private Sub gf_ProcessDiscRptMutiP(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As Windows.Forms.CheckBox, ByRef chkShowDetail As Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox, ByRef StrSP As String, ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try
            Dim int_FinGroup As SqlParameter = New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim int_FinParent As SqlParameter = New SqlParameter("@FinParent", SqlDbType.Int)
            Dim int_FinEntity As SqlParameter = New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim int_FinToPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim int_intLevel As SqlParameter = New SqlParameter("@intLevel", SqlDbType.Int)
            Dim bit_bRemoveZero As SqlParameter = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim bit_bGroupOnly As SqlParameter = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim bit_CashFlow As SqlParameter = New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim bit_ShowAcc As SqlParameter = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim int_intCustomize As SqlParameter = New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim bit_CustomDetailTotalOnly As SqlParameter = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            int_FinGroup.Value = clsData.GroupId
            int_FinParent.Value = Nothing
            ' The same entity-only or consolidated rule as gf_ProcessDiscRpt applies: a blank
            ' group code sends the entity code with @bGroupOnly True, and otherwise the group code
            ' is sent with @bGroupOnly False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                int_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Disclosure Items"
                bit_bGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Disclosure Items"
                int_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                bit_bGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            int_FinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            int_intLevel.Value = cboLevel.Text("ParameterID")
            bit_bRemoveZero.Value = chkRemoveZero.Checked
            bit_CashFlow.Value = False
            bit_ShowAcc.Value = chkShowDetail.Checked
            int_intCustomize.Value = intCustomize
            bit_CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Finproc_Rpt_ProfitLossMultiplePeriod_DisclosureItems from the YTD radio gives
            ' "Disclosure Items (Multi-period YTD)" for an entity-only run, or "Consolidated
            ' Disclosure Items (Multi-period YTD)" when a group is chosen.
            If StrSP = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly_DisclosureItems" Then
                sReportName = sReportName + " (Multi-period Monthly)"
            Else
                sReportName = sReportName + " (Multi-period YTD)"
            End If

            ' Both multi-period variants use the yearly resource text with the selected period's
            ' EndDate, so the description does not say monthly or YTD.
            strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(int_FinToPeriod.Value, "EndDate")), "dd MMM yyyy")

            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, StrSP, _
            int_FinGroup, int_FinParent, int_FinEntity, _
            int_FinToPeriod, int_intLevel, bit_bRemoveZero, bit_bGroupOnly, bit_CashFlow, bit_ShowAcc, _
            int_intCustomize, bit_CustomDetailTotalOnly)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    '====================================
    ' Start for multiple quarters
    '====================================
    Private Sub gf_ProcessDiscRptMutiQtr(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As Windows.Forms.CheckBox, ByRef chkShowDetail As Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef intCustomize As Integer, ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox, ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        ' Fills inDataset from the fixed multiple-quarter procedure. The parameter set and the
        ' entity or group rule match gf_ProcessDiscRptMutiP, but the report names carry the
        ' quarterly suffix directly instead of appending it.
        Try
            Dim int_FinGroup As SqlParameter = New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim int_FinParent As SqlParameter = New SqlParameter("@FinParent", SqlDbType.Int)
            Dim int_FinEntity As SqlParameter = New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim int_FinToPeriod As SqlParameter = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim int_intLevel As SqlParameter = New SqlParameter("@intLevel", SqlDbType.Int)
            Dim bit_bRemoveZero As SqlParameter = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim bit_bGroupOnly As SqlParameter = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim bit_CashFlow As SqlParameter = New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim bit_ShowAcc As SqlParameter = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim int_intCustomize As SqlParameter = New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim bit_CustomDetailTotalOnly As SqlParameter = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            int_FinGroup.Value = clsData.GroupId
            int_FinParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                int_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Disclosure Items (Multi-period Quarterly)"
                bit_bGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Disclosure Items (Multi-period Quarterly)"
                int_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                bit_bGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If
            int_FinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            int_intLevel.Value = cboLevel.Text("ParameterID")
            bit_bRemoveZero.Value = chkRemoveZero.Checked
            bit_CashFlow.Value = False
            bit_ShowAcc.Value = chkShowDetail.Checked
            int_intCustomize.Value = intCustomize
            bit_CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The description uses the yearly resource text dated by the selected period's
            ' EndDate, as in the multi-period routine, even though the output is quarterly.
            strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(int_FinToPeriod.Value, "EndDate")), "dd MMM yyyy")
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            "Finproc_Rpt_ProfitLossMultipleQuarterly_DisclosureItems", int_FinGroup, int_FinParent, int_FinEntity, _
            int_FinToPeriod, int_intLevel, bit_bRemoveZero, bit_bGroupOnly, bit_CashFlow, bit_ShowAcc, _
            int_intCustomize, bit_CustomDetailTotalOnly)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    '====================================
    ' End FOR multiple quarters
    '====================================


End Class
