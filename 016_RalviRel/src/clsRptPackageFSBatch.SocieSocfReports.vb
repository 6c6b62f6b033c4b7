' Assembles data for financial statement reports: a multi-period quarterly comprehensive income
' dataset, and changes-in-equity and cash-flow datasets that are exported to Excel worksheets
' through RDLC report files. Each gf_Initialize function creates an empty DataSet and has its
' matching gf_Process sub fill it, along with the report name, group name and description, through
' ByRef arguments. It then renames the table and hands everything to gclsReport.gf_ExportExcel.
' The process subs read lookup controls, check boxes and radio buttons, pick entity or
' consolidated wording from whether a group code is selected, and run a stored procedure.
' Exceptions they rethrow are caught by the initializers, which return False and pass the message
' out through sErrorMsg.
Imports DrateTix
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports MelbeTor
Imports FMergeBusiness.clsError
Imports Microsoft.Reporting
Imports Microsoft.Reporting.WinForms
Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData
    
#Region "Procedure to process the report generation - Statement of Comprehensive Income"

    ''' <summary>
    ''' Fills inDataset with the quarterly comprehensive income figures up to the selected period.
    ''' It also returns the report title, the entity or group display text and a description through
    ''' ByRef arguments. The cash-flow flag is always sent as False.
    ''' </summary>
    Private Sub gf_ProcessOCIRptMutiQtr(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                       ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                       ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                       ByRef inDataset As System.Data.DataSet, _
                                       ByRef sReportName As String, _
                                       ByRef strGroupName As String, _
                                       ByRef strReportDesc As String)
        ' Any failure while building parameters or running the procedure is rethrown unchanged, so
        ' the caller decides how to report it.
        Try
            Dim pCSOSGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim pCSOSParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim pCSOSEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim pCSOSToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim pCSOSLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim pCSOSRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim pCSOSGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim pCSOSCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim pCSOSShowAcc As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)

            ' The group parameter comes from the shared clsData.intGroupId, not from the group
            ' lookup. The lookup only decides which entity code is sent.
            pCSOSGroup.Value = FMergeBusiness.clsData.intGroupId
            pCSOSParent.Value = Nothing

            ' An empty group code means a single-entity report: the entity's code is sent with
            ' @bGroupOnly True. Otherwise the group's code is sent with @bGroupOnly False and the
            ' title gets the "Consolidated" prefix.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                pCSOSEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Comprehensive Income (Multi-period Quarterly)"
                pCSOSGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Comprehensive Income (Multi-period Quarterly)"
                pCSOSEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                pCSOSGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If
            ' The lookup is named cboFromPeriod, but its period code is sent as @FinToPeriod. That
            ' period's EndDate also feeds the description below.
            pCSOSToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pCSOSLevel.Value = cboLevel.Text("ParameterID")
            pCSOSRemoveZero.Value = chkRemoveZero.Checked
            pCSOSCashFlow.Value = False
            pCSOSShowAcc.Value = chkShowDetail.Checked
            ' The description is the localized "PLReportQuarterly" resource text followed by the
            ' selected period's end date in "dd MMM yyyy" form. pclsPeriod looks up the date by
            ' the period code that was just assigned.
            strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pCSOSToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' All nine parameters built above are handed to the stored procedure, and the returned
            ' DataSet replaces whatever inDataset held before.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_StatementOfComprehensiveIncome_MultipleQuarterly", pCSOSGroup, pCSOSParent, pCSOSEntity, pCSOSToPeriod, pCSOSLevel, pCSOSRemoveZero, pCSOSGroupOnly, pCSOSShowAcc, pCSOSCashFlow)

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Procedure to fill data into Worksheet - Statement of Changes in Equity"

    ''' <summary>
    ''' Builds the Statement of Changes in Equity worksheet. It returns True when data retrieval and
    ''' Excel export both complete. Any exception is caught, its message is copied to sErrorMsg, and
    ''' False is returned instead of rethrowing.
    ''' </summary>
    Private Function gf_InitializeSOCIERpt(ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                          ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                                          ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                          ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                          ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                                          ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                                          ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                          ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                                          ByRef chkOCIAbovePL As System.Windows.Forms.CheckBox, _
                                                          ByRef chkHideAdjBalBf As System.Windows.Forms.CheckBox, _
                                                          ByRef chkHidePYA As System.Windows.Forms.CheckBox, _
                                                          ByRef chkHideOCI As System.Windows.Forms.CheckBox, _
                                                          ByRef chkHideOwnerTranx As System.Windows.Forms.CheckBox, _
                                                          ByRef chkVariance As System.Windows.Forms.CheckBox, _
                                                          ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                                          ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        ' bReturn stays True unless the Catch block runs. So the result depends only on whether an
        ' exception occurred.
        Dim bReturn As Boolean
        Try
            bReturn = True
            Dim inDSSOCI As New DataSet
            Dim sReportFileName As String = "Rpt_SOCIE.rdlc"
            Dim sTableName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sReportName As String = ""
            Dim sReportGroup As String = ""
            Dim sReportDesc As String = ""
            Dim rpt As New ReportViewer
            ' The radio button passed as rdYearToPeriod controls the period branch inside
            ' gf_ProcessSOCIERpt. If only Year To Date is checked, the period button is unchecked,
            ' so the sub takes its yearly branch (report type 2).
            If rdYearToPeriod.Checked Or rdYearToDate.Checked Then
                gf_ProcessSOCIERpt(cboFromPeriod, cboGroup, cboEntity, cboLevel, cboDetails, rdYearToPeriod, chkRemoveZero, chkShowDetail, chkOCIAbovePL, chkHideAdjBalBf, chkHidePYA, chkHideOCI, chkHideOwnerTranx, chkVariance, inDSSOCI, sReportName, sReportGroup, sReportDesc)
            End If
            ' For the quarter option, the quarter button is passed in the rdYearToPeriod slot. Its
            ' Checked state sends the sub into the period branch, and its name then selects the
            ' quarterly handling.
            If rdYearToQuarter.Checked Then
                gf_ProcessSOCIERpt(cboFromPeriod, cboGroup, cboEntity, cboLevel, cboDetails, rdYearToQuarter, chkRemoveZero, chkShowDetail, chkOCIAbovePL, chkHideAdjBalBf, chkHidePYA, chkHideOCI, chkHideOwnerTranx, chkVariance, inDSSOCI, sReportName, sReportGroup, sReportDesc)
            End If
            ' The same sTableName is used for the rename and the export so the dataset table and
            ' the export call agree. If no option was checked, the still-empty DataSet and blank
            ' names go to the export unchanged.
            ps_ChangeDSTblName(inDSSOCI, sTableName)
            gclsReport.gf_ExportExcel(rpt, inDSSOCI, sReportName, sTableName, sReportFileName, sReportGroup, sReportDesc, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            ' Only the message text is kept; the exception itself and its stack are dropped at
            ' this point.
            sErrorMsg = ex.Message
            bReturn = False
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Prepare data for Statement of Changes in Equity Report
    ''' </summary>
    ''' <param name="cboFromPeriod">From Period</param>
    ''' <param name="cboGroup">Select Group</param>
    ''' <param name="cboEntity">Select Entity</param>
    ''' <param name="cboLevel">Select Level</param>
    ''' <param name="inDataset">return Dataset</param>
    ''' <param name="sReportName">Return name of report</param>
    ''' <param name="strGroupName">Return Group Name</param>
    ''' <param name="strReportDesc">Return Report description</param>
    Private Sub gf_ProcessSOCIERpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                       ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                       ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                       ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                       ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                       ByRef chkOCIAbovePL As System.Windows.Forms.CheckBox, _
                                       ByRef chkHideAdjBalBf As System.Windows.Forms.CheckBox, _
                                       ByRef chkHidePYA As System.Windows.Forms.CheckBox, _
                                       ByRef chkHideOCI As System.Windows.Forms.CheckBox, _
                                       ByRef chkHideOwnerTranx As System.Windows.Forms.CheckBox, _
                                       ByRef chkVariance As System.Windows.Forms.CheckBox, _
                                       ByRef inDataset As System.Data.DataSet, _
                                       ByRef sReportName As String, _
                                       ByRef strGroupName As String, _
                                       ByRef strReportDesc As String)
        ' Exceptions are rethrown so that gf_InitializeSOCIERpt can convert them into sErrorMsg
        ' and a False result.
        Try

            'Create parameters for procedure
            Dim pCSOSGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim pCSOSParent As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim pCSOSEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim pCSOSToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim pCSOSLevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim pCSOSDetails As New SqlClient.SqlParameter("@iView", SqlDbType.Int)
            Dim pCSOSGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim pCSOSReportType As New SqlClient.SqlParameter("@iReportType", SqlDbType.Int)
            Dim pCSOSRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim pCSOSCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim pCSOSShowAcc As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim pCSOSOCIAbovePL As New SqlClient.SqlParameter("@OCIAbovePL", SqlDbType.Bit)

            Dim pCSOSHideAdjBalBF As New SqlClient.SqlParameter("@HideAdjBalBF", SqlDbType.Bit)
            Dim pCSOSHidePYA As New SqlClient.SqlParameter("@HidePYA", SqlDbType.Bit)
            Dim pCSOSHideOCIE As New SqlClient.SqlParameter("@HideOCIE", SqlDbType.Bit)
            Dim pCSOSHideOwnerTranx As New SqlClient.SqlParameter("@HideOwnerTranx", SqlDbType.Bit)
            Dim pCSOSVariance As New SqlClient.SqlParameter("@HideVariance", SqlDbType.Bit)
            'Assign values to parameter
            pCSOSGroup.Value = FMergeBusiness.clsData.GroupId
            pCSOSParent.Value = Nothing

            ' Same entity/consolidated rule as the other reports. A blank group code sends the
            ' entity code with @bGroupOnly True; otherwise the group code is sent with False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                pCSOSEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportName = "Statement of Changes in Equity"
                pCSOSGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Changes in Equity"
                pCSOSEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                pCSOSGroupOnly.Value = False
                strGroupName = cboGroup.Text

            End If
            pCSOSToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pCSOSLevel.Value = cboLevel.Text("ParameterID")
            ' cboDetails supplies @iView from its ParameterID column, the same column cboLevel
            ' uses for @intLevel.
            pCSOSDetails.Value = cboDetails.Text("ParameterID")
            pCSOSRemoveZero.Value = chkRemoveZero.Checked
            pCSOSCashFlow.Value = False
            pCSOSShowAcc.Value = chkShowDetail.Checked
            pCSOSOCIAbovePL.Value = chkOCIAbovePL.Checked

            ' Each hide option goes to the procedure as a bit taken straight from its check box.
            ' The variance check box feeds the parameter named @HideVariance.
            pCSOSHideAdjBalBF.Value = chkHideAdjBalBf.Checked
            pCSOSHidePYA.Value = chkHidePYA.Checked
            pCSOSHideOCIE.Value = chkHideOCI.Checked
            pCSOSHideOwnerTranx.Value = chkHideOwnerTranx.Checked
            pCSOSVariance.Value = chkVariance.Checked
            ' The report type is chosen here. It is 1 for quarterly, 0 for monthly (period) and 2
            ' for yearly. Each value pairs with its own resource text for the description.
            If rdYearToPeriod.Checked Then
                ' Starts as a range covering only the selected period's text. The quarterly branch
                ' widens it when the quarter has periods.
                Dim sPeriod As String = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                Dim strRDName As String = rdYearToPeriod.Name
                ' The last character of the control name is dropped before comparing. For example,
                ' a button named "rdYearToQuarter1" becomes "rdYearToQuarter" and takes the
                ' quarterly path; any other name takes the monthly path.
                strRDName = strRDName.Substring(0, strRDName.Length - 1)
                If strRDName = "rdYearToQuarter" Then
                    ' Lists the fiscal periods of the selected quarter in the current fiscal year
                    ' for this group, highest period first. Single quotes in the quarter text are
                    ' doubled so the literal stays well formed.
                    Dim strSQL As String = "SELECT FiscalPeriod, A.EndDate FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON A.Fin_Year_Code = M_Year.Fin_Year_Code WHERE M_Year.FiscalYear='" & clsData.CurrentYear & "' AND Fin_Quater_Code= '" & Replace(cboFromPeriod.Text, "'", "''") & "' AND       A.GroupCode=" & clsData.GroupId & " ORDER BY FiscalPeriod DESC "
                    Dim ds As DataSet = gf_ExecuteDataset(strSQL)
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Because rows are in descending order, the last row holds the lowest
                        ' period and row 0 the highest. Periods 3, 2, 1 give " BETWEEN '1'  AND
                        ' '3'".
                        sPeriod = " BETWEEN '" & ds.Tables(0).Rows(ds.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & " AND '" & ds.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    ' Row 0 is the highest period in the quarter, so its EndDate is the quarter's
                    ' closing date shown in the description.
                    strReportDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(ds.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    pCSOSReportType.Value = 1
                End If
                ' The complement of the quarterly test, so exactly one of the two blocks runs for
                ' a checked button.
                If strRDName <> "rdYearToQuarter" Then
                    strReportDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pCSOSToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    pCSOSReportType.Value = 0
                End If

            Else
                ' Yearly description: the "PLReportYearly" resource text plus the end date of the
                ' selected period.
                strReportDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pCSOSToPeriod.Value, "EndDate")), "dd MMM yyyy")
                pCSOSReportType.Value = 2
            End If
            ' The seventeen parameters are passed to Finproc_Rpt_SOCIE. The resulting DataSet is
            ' returned to the caller through inDataset.
            inDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_SOCIE", pCSOSGroup, pCSOSParent, pCSOSEntity, pCSOSToPeriod, pCSOSLevel, pCSOSDetails, pCSOSGroupOnly, pCSOSReportType, pCSOSRemoveZero, pCSOSCashFlow, pCSOSShowAcc, pCSOSOCIAbovePL, pCSOSHideAdjBalBF, pCSOSHidePYA, pCSOSHideOCIE, pCSOSHideOwnerTranx, pCSOSVariance)
        Catch ex As Exception
            Throw
        End Try


    End Sub
#End Region

#Region "Procedure to fill data into Worksheet - Statement of Cash Flow Version 2"

    ''' <summary>
    ''' Builds the cash flow reconciliation worksheet using the same pattern as the SOCIE export. It
    ''' returns True on success; on any exception it returns False and puts the exception's message
    ''' in sErrorMsg.
    ''' </summary>
    Private Function gf_InitializeSOCFRpt(ByRef cboCFReconDesc As DrateTix.FMerge_LookUp, _
                                                          ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                          ByRef cboOptionType As DrateTix.FMerge_LookUp, _
                                                          ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                          ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                                          ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Dim bReturn As Boolean
        Try
            bReturn = True
            Dim inDSSOCF As New DataSet
            Dim sReportFileName As String = "Rpt_CF_ReconWork.rdlc"
            Dim sTableName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sReportName As String = ""
            Dim sReportGroup As String = ""
            Dim sReportDesc As String = ""
            Dim rpt As New ReportViewer
            ' This sub builds a fresh DataSet and assigns it to inDSSOCF. The New DataSet above is
            ' replaced, not filled.
            gf_ProcessSOCFRpt(cboCFReconDesc, cboLevel, cboGroup, cboEntity, cboOptionType, cboPeriod, inDSSOCF, sReportName, sReportGroup, sReportDesc)
            ps_ChangeDSTblName(inDSSOCF, sTableName)
            gclsReport.gf_ExportExcel(rpt, inDSSOCF, sReportName, sTableName, sReportFileName, sReportGroup, sReportDesc, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            sErrorMsg = ex.Message
            bReturn = False
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Loads the saved cash-flow reconciliation working chosen in cboCFReconDesc. At level "4" the
    ''' rows are returned as they are. At any other level, account-level rows are rolled up into
    ''' cash-flow subcategory rows before the data is sorted.
    ''' </summary>
    Private Sub gf_ProcessSOCFRpt(ByRef cboCFReconDesc As DrateTix.FMerge_LookUp, _
                                       ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                       ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboOptionType As DrateTix.FMerge_LookUp, _
                       ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef inDataset As System.Data.DataSet, _
                                       ByRef sReportName As String, _
                                       ByRef strGroupName As String, _
                                       ByRef strReportDesc As String)
        Try

            Dim dsTempRptData As DataTable
            Dim iCount As Integer
            Dim inDStoTransfer As New DataSet
            Dim pCSOFReconDesc As New SqlClient.SqlParameter("@Fin_CF_ReconWorking_Code", SqlDbType.Int)
            Dim pCSOFGroup As New SqlClient.SqlParameter("@GroupCode ", SqlDbType.Int)
            'Assign values to parameter
            pCSOFReconDesc.Value = cboCFReconDesc.Text("Fin_CF_ReconWorking_Code")
            pCSOFGroup.Value = FMergeBusiness.clsData.GroupId
            inDStoTransfer = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_CF_ReconWorking_Rpt_Retrieve", pCSOFReconDesc, pCSOFGroup)

            ' Only the first result table is renamed. Later lookups find the report rows by the
            ' name "dtCashFlowReports".
            If inDStoTransfer.Tables.Count > 0 Then
                For iCount = 0 To inDStoTransfer.Tables.Count - 1
                    If (iCount = 0) Then
                        inDStoTransfer.Tables(iCount).TableName = "dtCashFlowReports"
                    End If
                Next

            End If
            ' The level arrives as text, so the comparison below is against the string "4".
            Dim sLevel As String = cboLevel.Text("ParameterID")

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportName = "Statement of Cash Flows"
                strGroupName = cboEntity.Text
            Else
                sReportName = "Consolidated Statement of Cash Flows"
                strGroupName = cboGroup.Text
            End If
            ' This description uses the option type's display text and a full month name ("dd MMMM
            ' yyyy"). The other reports use an abbreviated month.
            strReportDesc = cboOptionType.Text & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")

            ' When the procedure returns no tables, this empty DataTable is used. The roll-up then
            ' finds nothing to merge.
            Dim dsTempRptTable As New DataTable
            If (inDStoTransfer.Tables.Count > 0) Then
                dsTempRptTable = inDStoTransfer.Tables(inDStoTransfer.Tables.IndexOf("dtCashFlowReports"))
            End If


            ' A new DataSet is always created, so the caller receives exactly one table from
            ' either branch.
            inDataset = New DataSet
            If sLevel = "4" Then
                ' Copy takes both schema and rows, so the added table is independent of
                ' inDStoTransfer.
                dsTempRptData = dsTempRptTable.Copy
                inDataset.Tables.Add(dsTempRptData)
            Else
                Dim dtCS_Data As DataTable
                Dim dtCS_Data_Tot As DataTable
                Dim dtZ As DataTable
                Dim sFinCode As String
                Dim rCrossCheck() As DataRow
                Dim dSum_Amt As Double
                Dim sEntityID As String
                Dim sEntityName As String
                Dim sPeriod As String
                Dim sFICOA_Code As String
                Dim sSubCatCode As String
                Dim sCode As String
                Dim sDescription As String
                Dim iDelCount As Integer
                Dim dsCSCOA As New DataSet

                ' dtCS_Data is a working copy whose rows get deleted and added to. dtCS_Data_Tot
                ' is an empty table with the same columns that collects the subcategory totals.
                dtCS_Data = dsTempRptTable.Copy()
                dtCS_Data_Tot = dsTempRptTable.Clone()

                ' Maps each level-four account code to its cash-flow subcategory code, internal
                ' code and description, restricted to main category codes 6 and 7 for this group.
                Dim sSQL As String = "SELECT Fin_COA_Code, C.Description, C.Fin_SubCategoryCode, SubCategoryCode " & _
                                        "FROM M_COA_LevelFour B WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON " & _
                                        "     B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                                        "     INNER JOIN M_CashFlow_MainCategory D WITH (NOLOCK) ON D.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                                        "WHERE B.GroupCode = '" & clsData.GroupId & "' AND MainCategoryCode IN (6, 7)"

                dsCSCOA = gf_ExecuteDataset(sSQL)

                ' Picks the header rows at sequence 125 that are still at account (COA) level.
                ' These are the rows replaced by subcategory totals.
                rCrossCheck = dtCS_Data.Select("IntHeader = '1' AND RSequence = '" & 125 & "' AND SectionType = 'COA'")

                If rCrossCheck.Length > 0 Then
                    ' Each matched row is deleted once its amount has been merged. The loop works
                    ' from the Select array, so deleting does not disturb the indexes it iterates
                    ' over.
                    For iDelCount = rCrossCheck.Length - 1 To 0 Step -1
                        sEntityID = rCrossCheck(iDelCount).Item("EntityID")
                        sEntityName = rCrossCheck(iDelCount).Item("Entity")
                        sPeriod = rCrossCheck(iDelCount).Item("Period")
                        ' The amount is read through IsDBNumberNull before it is added to the
                        ' running totals.
                        dSum_Amt = FMergeBusiness.clsExtended.IsDBNumberNull(rCrossCheck(iDelCount).Item("Amount"))
                        sFinCode = rCrossCheck(iDelCount).Item("Fin_Code")
                        sSubCatCode = ""
                        sCode = ""
                        sDescription = ""

                        With dsCSCOA
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        Dim rRow() As DataRow
                                        ' Finds the subcategory for this row's account. With no
                                        ' match the three subcategory values stay blank.
                                        rRow = .Select("Fin_COA_Code = '" & sFinCode & "'")
                                        If rRow.Length > 0 Then
                                            sSubCatCode = rRow(0).Item("Fin_SubCategoryCode")
                                            sCode = rRow(0).Item("SubCategoryCode")
                                            sDescription = rRow(0).Item("Description")
                                        End If
                                    End If
                                End With
                            End If
                        End With

                        ' An account with no subcategory mapping adds nothing to the totals. Its
                        ' row is still deleted below, so its amount leaves the report.
                        If sSubCatCode <> "" Then
                            With dtCS_Data_Tot
                                Dim rZ() As DataRow
                                ' Totals are keyed only on subcategory code, not on entity or
                                ' period. Rows from different entities or periods that share a
                                ' subcategory merge into one row.
                                rZ = .Select("Fin_Code = '" & sSubCatCode & "'")
                                ' The first row for a subcategory creates the total row, taking
                                ' entity, period and description from that source row. For
                                ' example, accounts of 100 and 50 in the same subcategory give one
                                ' "COASubCat" row of 150.
                                If rZ.Length = 0 Then

                                    Dim rNew As DataRow

                                    rNew = dtCS_Data_Tot.NewRow
                                    rNew.Item("EntityID") = sEntityID
                                    rNew.Item("Entity") = sEntityName
                                    rNew.Item("Period") = sPeriod
                                    rNew.Item("IntHeader") = 1
                                    rNew.Item("ReportRowDesc") = sDescription
                                    rNew.Item("Amount") = dSum_Amt
                                    rNew.Item("Fin_Code") = sSubCatCode
                                    rNew.Item("Code") = sCode
                                    rNew.Item("SectionType") = "COASubCat"
                                    rNew.Item("RowStype") = ""
                                    ' The new row keeps header flag 1 and sequence 125, so after
                                    ' sorting it sits where the removed account rows were.
                                    rNew.Item("RSequence") = 125
                                    dtCS_Data_Tot.Rows.Add(rNew)
                                Else
                                    ' Later rows for the same subcategory add their amount to the
                                    ' existing total row.
                                    Dim dTot_Amount As Double = FMergeBusiness.clsExtended.IsDBNumberNull(rZ(0).Item("Amount")) + dSum_Amt
                                    rZ(0).Item("Amount") = dTot_Amount
                                End If
                            End With
                        End If
                        ' Runs whether or not a subcategory was found, so every matched account
                        ' row is removed.
                        rCrossCheck(iDelCount).Delete()
                    Next
                End If


                For Each rDataRow As DataRow In dtCS_Data_Tot.Rows
                    ' Values are copied through ItemArray because a DataRow cannot belong to two
                    ' tables. Adding rDataRow itself to dtCS_Data would raise an exception.
                    dtCS_Data.Rows.Add(rDataRow.ItemArray)
                Next

                dtZ = New DataTable
                dtZ = dtCS_Data.Clone()

                ' A DataView shows current rows by default, so rows marked deleted above are left
                ' out of the view and of the table built from it.
                Dim dtView As New DataView(dtCS_Data)

                ' Orders by header flag, then sequence, then code. The subcategory rows at
                ' sequence 125 are therefore ordered among themselves by their subcategory Code.
                dtView.Sort = "IntHeader, RSequence, Code"

                ' ToTable materializes the sorted view as a new table, replacing the clone
                ' assigned just before.
                dtZ = dtView.ToTable("")

                inDataset.Tables.Add(dtZ)
            End If
        Catch ex As Exception
            ' Rethrown so that gf_InitializeSOCFRpt turns the failure into its error message and a
            ' False result.
            Throw
        End Try
    End Sub
#End Region

End Class
