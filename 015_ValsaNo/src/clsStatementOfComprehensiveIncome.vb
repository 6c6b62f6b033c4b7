' Builds the statement of comprehensive income reports for the current group: the form first has
' gf_IntializeForm configure its group, entity, period and level lookups, then calls gf_Validate,
' then one of the four report methods. Each report method reads codes from those lookups by column
' name (Fin_Entity_Main_Code, Fin_Period_Code, ParameterID), fills SqlParameters, runs one stored
' procedure and passes the DataSet to gclsReport. All four use the same rdlc file and dataset name
' and differ only in procedure, parameters, title and summary line. pclsPeriod supplies period end
' dates for the summary line.
Imports FMergeBusiness
Imports MelbeTor
Imports System.Data.SqlClient
Public Class clsStatementOfComprehensiveIncome
    Inherits clsData
    ''' <summary>
    ''' Renders every report built here, either into Rpt_Container or into a caller-supplied
    ''' ReportViewer.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Set to clsData.CurrentYear during form setup and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    Private pclsEntity As New FMergeBusiness.clsEntity
    ''' <summary>
    ''' Used only to look up a period's EndDate by period code for the report summary line.
    ''' </summary>
    Private pclsPeriod As New FMergeBusiness.clsPeriod

    ''' <summary>
    ''' The clsData overrides do no work here. The Boolean ones return the default False and
    ''' gf_RetrieveRecord returns Nothing. The form is served by the overloads that take its
    ''' controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Only configures the lookups (connection, query, filter, order, display column); nothing is
    ''' read from them here. Returns True unless the catch runs.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef chkJournal As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label) As Boolean
        Try
            gf_IntializeForm = True
            ' The year shown in lblFromPeriod comes from this field, so it reflects the year
            ' current at setup time.
            pgTransactionYearType = CurrentYear
            'Retrieve data for CboGroup
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " _
                             & " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Lists only rows flagged IsGroup='True' within the logged-in group, so this
                ' lookup offers consolidation groups rather than single entities.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' Description is what the user sees. The report methods still read
                ' Fin_Entity_Main_Code from the selection, so that column must stay in the SELECT
                ' list.
                .ReturnValue = "Description"

            End With

            'Retrieve data for CboEntity
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description " _
                            & "FROM M_Entity_Main WITH (NOLOCK) "
                ' No IsGroup filter here, so every entity under the group code is listed,
                ' including the ones flagged as groups.
                .WhereClause = "Where Group_Code='" & clsData.intGroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            'Retrieve data for CboFromPeriod
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            'Default form value
            cboLevel.ConnectionString = clsConnection.strConnection
            cboLevel.SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            ' The levels come from M_SystemParameter rows of type Report_Criteria. The report
            ' methods send the chosen ParameterID as @intLevel.
            cboLevel.WhereClause = "Where ParameterType='Report_Criteria'"
            cboLevel.ReturnValue = "Description"
            cboLevel.ReturnID("4", "ParameterID")
            ' Runs after cboGroup has its connection and query, so the default group is applied to
            ' a fully configured lookup.
            pclsEntity.DefaultGroup(cboGroup)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order (period, then group/entity, then level) and stop at the first
    ''' failure, so at most one control gets an error mark per call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clears marks left by an earlier attempt so that a corrected field does not still
            ' show its old error.
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            ' A group is needed only when no entity is chosen. Example: group blank with an entity
            ' chosen passes; both blank fails, and the error is shown on cboGroup.
            If cboGroup.Text.Trim() = "" Then
                If cboEntity.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If cboLevel.Text.Trim() = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception makes validation fail silently, with no error mark and no handler
            ' message.
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the multi-period monthly or year-to-date report. Errors are caught and reported, so a
    ''' failed lookup or query shows an error instead of a report.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinGroupEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paramShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramReportType As New SqlParameter("@intReportType", SqlDbType.Int)
            Dim dtsTemp As DataSet
            Dim rptTitle As String
            Dim rptFileName As String = "Rpt_StatementComprehensiveIncome.rdlc"
            Dim rptDatasetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim rptSummary As String
            Dim BranchName As String
            paramFinGroup.Value = clsData.intGroupId
            ' @FinParent stays unset here; the selected code goes only into @FinEntity.
            paramFinParent.Value = Nothing
            ' A blank group code means a single-entity report: the entity's code is sent and
            ' @bGroupOnly is True. Otherwise the group's code is sent with @bGroupOnly False, and
            ' the title says Consolidated.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinGroupEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                rptTitle = "Statement of Comprehensive Income"
                paramGroupOnly.Value = True
                BranchName = cboEntity.Text
            Else
                rptTitle = "Consolidated Statement of Comprehensive Income"
                paramFinGroupEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                BranchName = cboGroup.Text
            End If
            paramFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' The mode is chosen from the button's Name, not from whether it is checked. A button
            ' named rdAnalysisComparison gives 0 (monthly); any other name gives 1 (year-to-date).
            If rdYearToPeriod.Name = "rdAnalysisComparison" Then
                paramReportType.Value = 0
            Else
                paramReportType.Value = 1
            End If
            ' The summary is the PLReportYearly resource text plus the selected period's EndDate
            ' as "dd MMM yyyy". If that lookup does not yield a date, CDate throws and the catch
            ' shows the error instead of a report.
            rptSummary = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
            ' The title suffix follows the same 0/1 choice that is sent as @intReportType.
            If paramReportType.Value = 0 Then
                rptTitle += " (Multi-period Monthly)"
            Else
                rptTitle += " (Multi-period YTD)"
            End If
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_StatementOfComprehensiveIncome_MultiplePeriod", _
                                                                     paramFinGroup, paramFinParent, paramFinGroupEntity, paramFinToPeriod, paramLevel, _
                                                                     paramRemoveZero, paramGroupOnly, paramShowAcc, paramCashFlow, paramReportType)
            ' With no viewer passed, the report is built in Rpt_Container and opened as a form.
            ' With a viewer, it is rendered into that viewer and no form is opened.
            If rptViewer Is Nothing Then

                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Works the same way as the multi-period monthly/YTD method, except that it has a fixed
    ''' quarterly title, uses the PLReportQuarterly summary text and calls the _MultipleQuarterly
    ''' procedure. It has no radio button and sends no report-type parameter, so nine parameters are
    ''' passed.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriodQuarterly(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinGroupEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paramShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)

            Dim dtsTemp As DataSet
            Dim rptTitle As String
            Dim rptFileName As String = "Rpt_StatementComprehensiveIncome.rdlc"
            Dim rptDatasetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim rptSummary As String
            Dim BranchName As String
            paramFinGroup.Value = clsData.intGroupId
            paramFinParent.Value = Nothing
            ' Entity versus consolidated is chosen as in the other methods: a blank group code
            ' sends the entity's code with @bGroupOnly True.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinGroupEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                rptTitle = "Statement of Comprehensive Income (Multi-period Quarterly)"
                paramGroupOnly.Value = True
                BranchName = cboEntity.Text
            Else
                rptTitle = "Consolidated Statement of Comprehensive Income (Multi-period Quarterly)"
                paramFinGroupEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                BranchName = cboGroup.Text
            End If
            paramFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' The summary date is the EndDate of the selected period code, looked up through
            ' pclsPeriod.
            rptSummary = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_StatementOfComprehensiveIncome_MultipleQuarterly", _
                                                                     paramFinGroup, paramFinParent, paramFinGroupEntity, paramFinToPeriod, paramLevel, _
                                                                     paramRemoveZero, paramGroupOnly, paramShowAcc, paramCashFlow)
            If rptViewer Is Nothing Then

                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim rptSummary As String = ""
            Dim paramFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinGroupEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            ' @RptType is declared Int but is given the strings "0", "1" or "2" below; the value
            ' is converted to the declared type when the command runs.
            Dim paramPeriodSelect As New SqlParameter("@RptType", SqlDbType.Int)
            Dim paramReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim strPeriod1 As String
            Dim dtstemp1 As System.Data.DataSet
            Dim dtsTemp As DataSet
            Dim rptTitle As String
            Dim rptFileName As String = "Rpt_StatementComprehensiveIncome.rdlc"
            Dim rptDatasetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim BranchName As String
            paramFinGroup.Value = clsData.intGroupId
            paramFinParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramFinGroupEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                rptTitle = "Statement of Comprehensive Income"
                paramGroupOnly.Value = True
                BranchName = cboEntity.Text
            Else
                rptTitle = "Consolidated Statement of Comprehensive Income"
                paramFinGroupEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramGroupOnly.Value = False
                BranchName = cboGroup.Text
            End If
            paramFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowAcc.Value = chkShowDetail.Checked
            paramCashFlow.Value = False
            ' Only here does the Checked state matter; the Name then picks quarterly or monthly.
            If rdYearToPeriod.Checked = True Then
                strPeriod1 = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    ' Finds the periods of the current fiscal year whose Fin_Quater_Code equals
                    ' the text shown in cboFromPeriod, newest first. Quotes in the year and
                    ' quarter text are doubled so they stay inside the SQL string literals.
                    Dim strSQL As String = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                       " WHERE M_Year.FiscalYear='" & Replace(clsData.CurrentYear, "'", "''") & "'  AND M_Period.Fin_Quater_Code= '" & Replace(cboFromPeriod.Text, "'", "''") & "' AND M_Period.GroupCode=" & clsData.intGroupId & " ORDER BY FiscalPeriod DESC "
                    dtstemp1 = clsConnection.gf_ExecuteDataset(strSQL)

                    If dtstemp1.Tables(0).Rows.Count > 0 Then
                        strPeriod1 = " BETWEEN '" & dtstemp1.Tables(0).Rows(dtstemp1.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & " AND '" & dtstemp1.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    ' Rows(0) is the highest FiscalPeriod in the quarter, so the summary shows the
                    ' quarter's last end date. If the query returns no rows, this throws and the
                    ' catch shows the error instead of a report.
                    rptSummary = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dtstemp1.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    paramPeriodSelect.Value = "2"
                    paramReportType.Value = 1
                End If
                ' Written as a second If rather than Else, but the two Name tests are exact
                ' opposites, so exactly one branch runs when the button is checked.
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    rptSummary = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    paramPeriodSelect.Value = "1"
                    paramReportType.Value = 0
                End If
            Else
                ' The yearly case uses the PLReportYearly text with the selected period's EndDate.
                rptSummary = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramFinToPeriod.Value, "EndDate")), "dd MMM yyyy")
                paramPeriodSelect.Value = "0"
                paramReportType.Value = 2
            End If

            ' Eleven parameters are sent. @FinParent is left unset, as in the multi-period
            ' methods.
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                            "Finproc_Rpt_StatementOfComprehensiveIncome", paramFinGroup, paramFinParent, _
                                            paramFinGroupEntity, paramFinToPeriod, paramLevel, paramRemoveZero, _
                                            paramGroupOnly, paramShowAcc, paramCashFlow, paramPeriodSelect, paramReportType)
            If rptViewer Is Nothing Then


                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Condensed report. Unlike the other three, it takes no ReportViewer and always opens in
    ''' Rpt_Container through ShowForm.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton)
        Try
            Dim paramFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paramFinGroupEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paramFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paramLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paramRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paramGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paramCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paramShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paramReportType As New SqlParameter("@intReportType", SqlDbType.Int)
            Dim dtsTemp As DataSet
            Dim rptTitle As String
            Dim rptFileName As String = "Rpt_StatementComprehensiveIncome.rdlc"
            Dim rptDatasetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim rptSummary As String
            Dim BranchName As String
            paramFinGroup.Value = clsData.intGroupId
            ' Only the title, branch name and @bGroupOnly are chosen here; the entity and group
            ' codes are assigned separately below.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                rptTitle = "Statement of Comprehensive Income"
                BranchName = cboEntity.Text
                paramGroupOnly.Value = True
            Else
                rptTitle = "Consolidated Statement of Comprehensive Income"
                BranchName = cboGroup.Text
                paramGroupOnly.Value = False
            End If
            ' Both codes are sent: the entity as @FinParent and the group as @FinEntity, a blank
            ' code as Nothing so the procedure's default applies. The other report methods send
            ' only one of them.
            If cboEntity.Text("Fin_Entity_Main_Code") <> "" Then paramFinParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Example: group blank with an entity chosen sends the entity as @FinParent, leaves
            ' @FinEntity unset and sets @bGroupOnly True. If both are chosen, both codes go out
            ' and @bGroupOnly is False.
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then paramFinGroupEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paramFinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' The Name test is the opposite way round from the multi-period method:
            ' rdAnalysisQuarterly gives 1, and any other name gives 0.
            If rdYearToPeriod.Name = "rdAnalysisQuarterly" Then
                paramReportType.Value = 1
            Else
                paramReportType.Value = 0
            End If

            ' The summary date is taken from the latest period of the current year returned by
            ' gf_retrieveMaxPeriod, not from the period selected in cboFromPeriod. The text comes
            ' from the PLReportTitle resource.
            rptSummary = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMM yyyy")

            ' Ten parameters are sent to the _Condensed procedure. @FinToPeriod still carries the
            ' selected period code, even though the summary date above does not use it.
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                           "Finproc_Rpt_StatementOfComprehensiveIncome_Condensed", paramFinGroup, paramFinParent, paramFinGroupEntity, paramFinToPeriod, paramLevel, _
                                                                     paramRemoveZero, paramGroupOnly, paramShowAcc, paramCashFlow, paramReportType)
            clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dtsTemp, rptTitle, rptDatasetName, rptFileName, BranchName, rptSummary))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
