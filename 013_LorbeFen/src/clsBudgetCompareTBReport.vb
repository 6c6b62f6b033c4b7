' Produces a budget-plan comparison trial balance report. It fills the reporting-group and
' budget-plan lookups, checks that the needed selections are made, then turns those selections
' into stored procedure parameters and passes the returned DataSet to the report helper.
' gf_Validate checks the same lookups that the control-based gf_ProcessReport reads, and that
' method chooses between entity and group mode and between a monthly, quarterly or yearly heading.
' The string-based gf_ProcessReport overload runs a different budget trial balance procedure and
' returns its DataSet to the caller without displaying it.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FmergeReport.clsReportView

Public Class clsBudgetCompareTBReport
    Inherits FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Supplies the EndDate of the selected period for the monthly and yearly report headings.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Renders the result DataSet through the rdlc report, either into a container form or into a
    ''' ReportViewer supplied by the caller.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Points the reporting-group lookup at M_BudgetReportingGroup_Main rows for the current group
    ''' and shows their description. It then sets up both plan lookups through the single-lookup
    ''' overload. Any exception is swallowed, and the function returns its default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPlanFrom As DrateTix.FMerge_LookUp, ByRef cboPlanTo As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode AS RptCode, Description AS RptDesc FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "RptDesc"
            End With
            gf_IntializeForm(cboPlanFrom)
            gf_IntializeForm(cboPlanTo)
            Return True
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Sets one budget plan lookup to list the distinct plans of the current group by description.
    ''' Returns True once the properties are set, or the default False if setting them throws.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPlanObj As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboPlanObj
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                .WhereClause = "Where GroupCode='" & intGroupId & "'"
                .ReturnValue = "Description"
            End With
            Return True
        Catch ex As Exception
        End Try


    End Function
    ''' <summary>
    ''' Stops at the first blank required selection, puts its resource message on that control
    ''' through the ErrorProvider and returns False. Earlier errors are cleared first, so at most
    ''' one control is flagged. If every check passes, the True assigned at the start is returned.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboPlanFrom As DrateTix.FMerge_LookUp, ByRef cboPlanTo As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            ' Group and entity are alternatives: the check fails only when both are blank, and the
            ' error appears on the entity lookup.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidGroup"))
                    Return False
                End If
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                Return False
            End If
            If cboPlanFrom.Text.Trim = "" Then
                ErrorProvider.SetError(cboPlanFrom, resourcesError.GetString("PlanBlank"))
                Return False
            End If
            If cboPlanTo.Text.Trim = "" Then
                ErrorProvider.SetError(cboPlanTo, resourcesError.GetString("PlanBlank"))
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the thirteen parameters for Finproc_Rpt_BudgetCompareTB from the form's controls,
    ''' runs the procedure and shows the report. Plan codes come from the caller as integers and
    ''' default to 0. Any exception is passed to gclsError.gf_ErrorHandler instead of being
    ''' rethrown.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing, Optional ByVal intBudgetPlanFrom As Integer = 0, Optional ByVal intBudgetPlanTo As Integer = 0)
        Dim strCompanyName As String
        Try
            Dim pstrPeriodHeading As String = ""
            Dim parmGroupID As SqlClient.SqlParameter
            Dim parmParentID As SqlClient.SqlParameter
            Dim parmEntityID As SqlClient.SqlParameter
            Dim parmPeriodCode As SqlClient.SqlParameter
            Dim parmLevel As SqlClient.SqlParameter
            Dim parmRemoveZero As SqlClient.SqlParameter
            Dim parmGrouponly As SqlClient.SqlParameter
            Dim parmCashFlow As SqlClient.SqlParameter
            Dim parmShowAcc As SqlClient.SqlParameter
            Dim parmPlanFrom As SqlClient.SqlParameter
            Dim parmPlanTo As SqlClient.SqlParameter
            Dim parmRptGrp As SqlClient.SqlParameter
            Dim parmType As SqlClient.SqlParameter = Nothing
            Dim pstrReportPath As String
            Dim pstrTableName As String
            Dim pstrReportName As String
            Dim prtnDataset As DataSet
            Dim strPeriod As String

            parmGroupID = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            parmParentID = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            parmEntityID = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            parmPeriodCode = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            parmLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            parmRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            parmGrouponly = New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            parmCashFlow = New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            parmShowAcc = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmPlanFrom = New SqlClient.SqlParameter("@intBudgetPlanFrom", SqlDbType.Int)
            parmPlanTo = New SqlClient.SqlParameter("@intBudgetPlanTo", SqlDbType.Int)
            parmRptGrp = New SqlClient.SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            parmType = New SqlClient.SqlParameter("@iReportType", SqlDbType.Int)
            pstrReportPath = "Rpt_Budget_CompareTB.rdlc"
            pstrTableName = "DS_Temp_Rpt_QuanliyingSummary"
            parmGroupID.Value = FMergeBusiness.clsData.GroupId
            parmParentID.Value = Nothing
            ' An empty reporting code on the group lookup selects entity mode: the entity code is
            ' sent, group-only is set True, reporting group is 0, and the entity name heads the
            ' report. Otherwise entity is 0, group-only is False, and the reporting group's code
            ' and name are used.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                parmEntityID.Value = cboEntity.Text("Fin_Entity_Main_Code")
                pstrReportName = "Entity Budget Plan Comparison"
                parmGrouponly.Value = True
                strCompanyName = cboEntity.Text
                parmRptGrp.Value = 0
            Else
                pstrReportName = "Group Budget Plan Comparison"
                parmEntityID.Value = 0
                parmGrouponly.Value = False
                strCompanyName = cboGroup.Text
                parmRptGrp.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            parmPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            parmLevel.Value = cboLevel.Text("ParameterID")
            parmRemoveZero.Value = chkRemoveZero.Checked
            parmCashFlow.Value = False
            parmShowAcc.Value = chkShowDetail.Checked
            parmPlanFrom.Value = intBudgetPlanFrom
            parmPlanTo.Value = intBudgetPlanTo
            ' parmType tells the procedure which span to use. It is 1 (quarter) when the checked
            ' radio button passed in is named rdYearToQuarter, 0 (monthly) for any other checked
            ' button, and 2 (yearly) when the button is unchecked.
            If rdYearToPeriod.Checked Then
                strPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    ' Lists the fiscal periods of the chosen quarter in the current year, newest
                    ' first. Row 0 therefore holds the latest period and its end date, and the
                    ' last row holds the earliest period.
                    Dim strSQL As String = "SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code WHERE M_Year.FiscalYear=@FiscalYear AND M_Period.Fin_Quater_Code= @QuarterCode AND M_Period.GroupCode=@GroupCode ORDER BY FiscalPeriod DESC "
                    Dim PeriodDs As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, New SqlClient.SqlParameter("@FiscalYear", CurrentYear), New SqlClient.SqlParameter("@QuarterCode", cboFromPeriod.Text), New SqlClient.SqlParameter("@GroupCode", GroupId))
                    If PeriodDs.Tables(0).Rows.Count > 0 Then
                        ' If periods 9, 8 and 7 come back in that order, the last row gives 7 and
                        ' row 0 gives 9, so the range reads BETWEEN '7' AND '9'.
                        strPeriod = " BETWEEN '" & PeriodDs.Tables(0).Rows(PeriodDs.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & " AND '" & PeriodDs.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If
                    ' The quarterly heading uses the end date of the quarter's latest period,
                    ' formatted as day, abbreviated month name and four-digit year.
                    pstrPeriodHeading = resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(PeriodDs.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                    parmType.Value = 1
                End If
                If Not rdYearToPeriod.Name = "rdYearToQuarter" Then
                    ' The monthly heading uses the selected period's own end date, which
                    ' pclsPeriod fetches by period code.
                    pstrPeriodHeading = resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(parmPeriodCode.Value, "EndDate")), "dd MMM yyyy")
                    parmType.Value = 0
                End If

            Else
                ' The yearly heading also uses the selected period's end date, so the report is
                ' labelled as the year up to that period.
                pstrPeriodHeading = resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(parmPeriodCode.Value, "EndDate")), "dd MMM yyyy")
                parmType.Value = 2
            End If
            ' Parameters are passed in the order declared above, and the procedure receives them
            ' by name.
            prtnDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BudgetCompareTB", parmGroupID, parmParentID, parmEntityID, parmPeriodCode, parmLevel, parmRemoveZero, parmGrouponly, parmCashFlow, parmShowAcc, parmPlanFrom, parmPlanTo, parmRptGrp, parmType)
            ' Without a viewer, the report is built inside Rpt_Container and that form is shown.
            ' With a viewer, the report is rendered straight into it and no form is opened here.
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, prtnDataset, pstrReportName, pstrTableName, pstrReportPath, strCompanyName, pstrPeriodHeading))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, prtnDataset, pstrReportName, pstrTableName, pstrReportPath, strCompanyName, pstrPeriodHeading)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the budget trial balance for one entity and period range from
    ''' Finproc_Rpt_TrialBalance_Budget. The level is fixed at 4, journals are included, zero rows
    ''' are kept and disposal is off. The string arguments fill Int parameters, so they must hold
    ''' numeric codes. Any failure returns Nothing.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef cboFromPeriod As String, ByRef cboToPeriod As String, ByRef cboEntity As String, ByRef cboBudgetPlan As String) As DataSet
        Try
            Dim ParmGroupID As SqlClient.SqlParameter
            Dim ParmEntityID As SqlClient.SqlParameter
            Dim ParmPeriod As SqlClient.SqlParameter
            Dim ParmPeriod1 As SqlClient.SqlParameter
            Dim ParmType As SqlClient.SqlParameter
            Dim ParmLevel As SqlClient.SqlParameter
            Dim ParmHasJournal As SqlClient.SqlParameter
            Dim ParmRremoveZero As SqlClient.SqlParameter
            Dim ParmDisposal As SqlClient.SqlParameter
            Dim rtnDS As DataSet
            ParmGroupID = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            ParmEntityID = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            ParmPeriod = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            ParmPeriod1 = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            ParmType = New SqlClient.SqlParameter("@IntBudgetType", SqlDbType.Int)
            ParmLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            ParmHasJournal = New SqlClient.SqlParameter("@bJournal", SqlDbType.Bit)
            ParmRremoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            ParmDisposal = New SqlClient.SqlParameter("@Disposal", SqlDbType.Bit)
            ParmGroupID.Value = FMergeBusiness.clsData.GroupId
            ParmEntityID.Value = cboEntity
            ParmPeriod.Value = cboFromPeriod
            ParmPeriod1.Value = cboToPeriod
            ' The budget plan argument is sent as the budget type.
            ParmType.Value = cboBudgetPlan
            ParmLevel.Value = "4"
            ParmHasJournal.Value = True
            ParmRremoveZero.Value = False
            ParmDisposal.Value = 0
            rtnDS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TrialBalance_Budget", ParmGroupID, ParmEntityID, ParmPeriod, ParmPeriod1, ParmType, ParmLevel, ParmHasJournal, ParmRremoveZero, ParmDisposal)
            ' Appends RType and EntityHistoryCode as untyped, and therefore string, columns on the
            ' first table. Their values stay null for every row, so callers get these columns in
            ' the schema even though the procedure does not return them.
            rtnDS.Tables(0).Columns.Add("RType")
            rtnDS.Tables(0).Columns.Add("EntityHistoryCode")
            Return rtnDS
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
