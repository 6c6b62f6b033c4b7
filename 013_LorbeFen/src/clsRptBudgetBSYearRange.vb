' Builds a budget-against-actual balance sheet report over a range of fiscal years, from lookup
' controls on a report form. The parameterised gf_IntializeForm binds each lookup to its query,
' stores the transaction year type and the group's earliest year code, and presets the From and To
' years. The two reporting-period initialisers then fill period or quarter lists for the chosen
' years. gf_Validate checks the selections and returns the chosen custom report through
' intCustomize. gf_ProcessReportYearRange turns everything into parameters for
' Finproc_Rpt_Budget_BSYearRange and passes the result to the report viewer. pgTransactionYearType
' and sFirstYearCode are set only in gf_IntializeForm, so it must run before the other methods.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsConnection
Imports FmergeBusiness.clsError
Imports FmergeBusiness.clsData
Imports FMergeControl.LookupList
Imports MelbeTor
Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' Report helper built on clsData, from which it takes the connection string, group ids, current
''' year, period and quarter, and the query helpers it calls.
''' </summary>
Public Class clsRptBudgetBSYearRange
    Inherits clsData
#Region "Variable declaration"

    ''' <summary>
    ''' Builds the report view from the returned dataset and the chosen .rdlc file at the end of
    ''' gf_ProcessReportYearRange.
    ''' </summary>
    Private gclsReport As New clsReportView             'Variable to hold the reference to clsReportView
    ''' <summary>
    ''' Used once, to preselect the group lookup during initialisation.
    ''' </summary>
    Private pclsEntity As New clsEntity                 'Variable to hold the reference to clsEntity
    ''' <summary>
    ''' Copy of clsData.TransactionYearType, taken in gf_IntializeForm. "Year" switches off every
    ''' reporting-period input, "Period" selects fiscal periods, and any other value selects
    ''' quarters.
    ''' </summary>
    Public pgTransactionYearType As String
    ' ----- Select Year, Period, Quarter ----------------------------------
    Private pclsRptReportsBSYearRange As New FMergeBusiness.clsRptReportsBSYearRange

    ''' <summary>
    ''' Fin_Year_Code of the group's earliest year, found in gf_IntializeForm. It stays "0" if no
    ''' year row exists. It is the fallback default for From Year and triggers the opening-period
    ''' check in gf_Validate.
    ''' </summary>
    Private sFirstYearCode As String = "0"

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' These parameterless base overrides have empty bodies, so each returns its type's default
    ''' (False or Nothing). The form's work is done by the parameterised overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'Not implemented
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'Not implemented
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'Not implemented
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'Not implemented
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'Not implemented
    End Function

#End Region

#Region "Usage Functions"

    ''' <summary>
    ''' Binds the group, entity, level and plan lookups to their queries, relabels the period
    ''' captions, and presets the level, From Year and To Year. Controls are passed ByRef, but only
    ''' their properties are changed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                     ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                     ByRef lblReportingPeriod As Label, _
                                     ByRef lblReportingPeriodLatestYr As Label, _
                                     ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                     ByRef cboPlan As DrateTix.FMerge_LookUp) As Boolean

        Try
            ' Every later branch on the year type reads this copy, so it must be set before the
            ' other methods run.
            pgTransactionYearType = clsData.TransactionYearType

            'Set filter value for Group
            Dim dsTmp As DataSet = New DataSet
            Dim strSQL As String
            Dim strSQL1 As String
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            'Set filter value for Entity
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' Entity list covers every entity of the current group, with no IsGroup filter.
                .WhereClause = "Where Group_Code='" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Any type other than "Year" is written into the caption. For example, a value V gives
            ' "Reporting V" and "Reporting V for The Latest Year". "Year" keeps the generic
            ' "Period" wording.
            If pgTransactionYearType <> "Year" Then
                lblReportingPeriod.Text = "Reporting " + pgTransactionYearType
                lblReportingPeriodLatestYr.Text = "Reporting " + pgTransactionYearType + " for The Latest Year"
            Else
                lblReportingPeriod.Text = "Reporting Period"
                lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
            End If

            'Set filter value for Level
            With cboLevel
                .ConnectionString = strConnection
                ' Level choices come from system parameters of type 'Level', and the lookup
                ' returns ParameterID, which later feeds @intLevel.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With

            'Set filter value for Budget Type ( Plan )
            With cboPlan
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                ' Budget plans are filtered by the numeric group id, while the other lookups use
                ' GroupId.
                .WhereClause = "Where GroupCode='" & intGroupId & "'"
                .ReturnValue = "Description"
            End With

            ' Preselects a group before the year defaults are worked out.
            pclsEntity.DefaultGroup(cboGroup)

            ' Set Default Year
            cboLevel.Text = 4
            ' Finds the year whose StartDate equals the group's smallest StartDate, which is the
            ' earliest year. If several rows tie, the first row returned is used.
            strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId _
                   & "' AND       StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " _
                   & "                   WHERE GroupCode = '" & GroupId & "')"
            dsTmp = gf_ExecuteDataset(strSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If the group has no years, sFirstYearCode keeps its previous value,
                            ' which starts as "0".
                            sFirstYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            'Set filter value for From Year
            pclsRptReportsBSYearRange.gf_IntializeForm(cboFromYear)

            ' Default From year to 5 years ago, otherwise the first year
            strSQL1 = CurrentYear
            ' Doubles any single quote in the current fiscal year so it can sit inside the quoted
            ' SQL literal below.
            strSQL1 = strSQL1.Replace("'", "''")
            ' Takes the current fiscal year's StartDate and moves it back 4 years. It then finds
            ' the year whose StartDate to EndDate span contains that date. The CONVERT through
            ' style 106 drops the time of day before comparing. Example: a current year starting 1
            ' Apr 2024 gives 1 Apr 2020, which matches the year running 1 Apr 2020 to 31 Mar 2021.
            ' Together with the current year, the default range then spans five years.
            strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId _
            & "' AND       (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK) " _
            & "       WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & strSQL1 _
            & "') >=       CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND       (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK) " _
            & "       WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & strSQL1 _
            & "') <=       CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))"
            dsTmp = gf_ExecuteDataset(strSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first matching row sets From Year. When no year reaches back
                            ' that far, the group's earliest year is used instead.
                            cboFromYear.ReturnID(.Rows(0)("Fin_Year_Code"), "Fin_Year_Code")
                        Else
                            cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                        End If
                    End With
                Else
                    cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                End If
            End With

            'Set filter value for To Year
            pclsRptReportsBSYearRange.gf_IntializeForm(cboToYear)
            ' To Year defaults to the current fiscal year, matched on the FiscalYear column rather
            ' than on Fin_Year_Code.
            cboToYear.ReturnID(CurrentYear, "FiscalYear")

        Catch ex As Exception
            ' Exceptions are passed to the shared error handler, so the form keeps running with
            ' whatever defaults were set before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the reporting-period list from the selected From and To years, and preselects the
    ''' highest period or quarter found in them. Call it again whenever either year changes.
    ''' </summary>
    Public Function gf_IntializeReportingPeriod(ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, _
                   ByRef cboReportingPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim strResult As String = ""
            Dim dsTmp As DataSet = New DataSet
            Dim strSql As String
            Dim strWhereCls As String
            ' Clears the old choice first, because the list's contents are about to change.
            cboReportingPeriod.Text = ""
            ' Accepts years between the two selections in either order. Example: From 3 and To 5,
            ' or From 5 and To 3, both match codes 3, 4 and 5. The actual order of the years is
            ' enforced later, by gf_Validate.
            strWhereCls = "WHERE GroupCode = '" & clsData.GroupId & _
                          "' AND       ((Fin_Year_Code >= '" & cboFromYear.Text("Fin_Year_Code") & _
                          "' AND         Fin_Year_Code <= '" & cboToYear.Text("Fin_Year_Code") & "') OR" & _
                          "        (Fin_Year_Code <= '" & cboFromYear.Text("Fin_Year_Code") & _
                          "' AND         Fin_Year_Code >= '" & _
                          cboToYear.Text("Fin_Year_Code") & "'))"
            ' Only "Period" lists fiscal periods. Every other type, including "Year", lists
            ' quarter codes.
            If pgTransactionYearType = "Period" Then
                With cboReportingPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                    .WhereClause = strWhereCls
                    ' The GROUP BY inside OrderBy turns repeated period numbers across several
                    ' years into one entry. The CAST sorts them as numbers, so 10 follows 9 rather
                    ' than 1.
                    .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With

                ' Same filter sorted in descending order, so TOP 1 is the largest period number in
                ' the range. Example: periods 1 to 12 give 12.
                strSql = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                dsTmp = gf_ExecuteDataset(strSql)
                With dsTmp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' strResult stays empty when the range has no period rows.
                                strResult = .Rows(0)(0)
                            End If
                        End With
                    End If
                End With

                cboReportingPeriod.ReturnID(strResult, "FiscalPeriod")
            Else
                ' Quarter version of the same steps: the list, then a default equal to the largest
                ' quarter code in the selected years.
                With cboReportingPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                    .WhereClause = strWhereCls
                    .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                    .ReturnValue = "Fin_Quater_Code"
                End With

                strSql = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                dsTmp = gf_ExecuteDataset(strSql)
                With dsTmp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strResult = .Rows(0)(0)
                            End If
                        End With
                    End If
                End With

                cboReportingPeriod.ReturnID(strResult, "Fin_Quater_Code")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Get Reporting Period for the Latest Full-year
    Public Function gf_IntializeReportingPeriodCurrentYr(ByRef cboToYear As DrateTix.FMerge_LookUp, _
                   ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim strResult As String = ""
            Dim dsTmp As DataSet = New DataSet
            Dim strSql As String
            Dim strWhereCls As String
            cboReportingPeriodLatestYr.Text = ""
            ' Restricts the list to the single To Year, unlike the range filter used for the
            ' reporting period.
            strWhereCls = "WHERE GroupCode = '" & clsData.GroupId & _
                          "' AND Fin_Year_Code = '" & cboToYear.Text("Fin_Year_Code") & "'"
            If pgTransactionYearType = "Period" Then
                With cboReportingPeriodLatestYr
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                    .WhereClause = strWhereCls
                    .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With
                ' Tries to select the current fiscal period. If Text is still empty afterwards,
                ' that period is taken to be absent from the To Year's list.
                cboReportingPeriodLatestYr.ReturnID(CurrentPeriod, "FiscalPeriod")
                If cboReportingPeriodLatestYr.Text = "" Then
                    ' Fallback: the highest numbered period of the To Year. Example: a past year
                    ' with periods 1 to 12 defaults to 12.
                    strSql = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                    dsTmp = gf_ExecuteDataset(strSql)
                    With dsTmp
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strResult = .Rows(0)(0)
                                End If
                            End With
                        End If
                    End With
                    cboReportingPeriodLatestYr.ReturnID(strResult, "FiscalPeriod")
                End If
            Else
                With cboReportingPeriodLatestYr
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                    .WhereClause = strWhereCls
                    .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                    .ReturnValue = "Fin_Quater_Code"
                End With
                ' Quarter path: tries the current quarter first, then falls back to the highest
                ' quarter code of the To Year.
                cboReportingPeriodLatestYr.ReturnID(CurrentQuarter, "Fin_Quater_Code")
                If cboReportingPeriodLatestYr.Text = "" Then
                    strSql = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                    dsTmp = gf_ExecuteDataset(strSql)
                    With dsTmp
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strResult = .Rows(0)(0)
                                End If
                            End With
                        End If
                    End With
                    cboReportingPeriodLatestYr.ReturnID(strResult, "Fin_Quater_Code")
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' ----------------- gf_ProcessReportYearRange for Select Year Range -----------------
    Public Sub gf_ProcessReportYearRange(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, _
                                         ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                         ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                         ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef chkRemoveZero As CheckBox, _
                                         ByRef chkShowDetail As CheckBox, _
                                         ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                         ByRef intCustomize As Integer, _
                                         ByRef chkPriorYear As CheckBox, _
                                         ByRef chkPercentage As CheckBox, _
                                         ByRef chkPreviousM As CheckBox, _
                                         ByRef intBudgetType As DrateTix.FMerge_LookUp, _
                                         ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp, _
                                         ByRef chkActualEqualBudget As CheckBox, _
                                         ByRef cboView As DrateTix.FMerge_LookUp, _
                                         ByRef chkYearLeft As CheckBox, _
                                         ByRef chkCustomDetailTotalOnly As CheckBox)

        Try
            Dim dsData As DataSet                                        'Variable to hold the data source of the report
            Dim prmFinGroup As SqlParameter                         'Parameter to hold the Fin Group
            Dim prmFinParent As SqlParameter
            Dim prmFinEntity As SqlParameter                        'Parameter to hold the Fin Entity
            Dim prmFinFromYearCode As SqlParameter                  'Parameter to hold starting year to retrieve
            Dim prmFinToYearCode As SqlParameter                  'Parameter to hold ending year to retrieve
            Dim prmIntLevel As SqlParameter
            Dim prmRemoveZero As SqlParameter                       'Parameter to hold if account code with zero amount will be included
            Dim prmGroupOnly As SqlParameter                        'Parameter to hold if account code at parent level only
            Dim prmShowAcc As SqlParameter                          'Parameter to hold account code
            Dim prmCashFlow As SqlParameter                         'Parameter to hold if only print out the account code which has been marked as cashflow one
            Dim prmCustomize As SqlParameter                        'Parameter to hold if use your own customized report
            Dim prmBudgetType As SqlParameter                      'Prameter to hold the Budget Plan

            Dim prmOneMonth As SqlParameter
            Dim prmLatestYr As SqlParameter
            Dim prmBudgetRptGrp As SqlParameter                  'Parameter to hold Budget Group
            Dim prmActualGroupCode As SqlParameter
            Dim prmActualEqualBudget As SqlParameter

            Dim strRptFileName As String = ""                           'File name of the report
            Dim strDSName As String                                     'Datasource name of the report
            Dim strRptTitle As String                                   'Title of the report
            Dim strRptEntity As String                                  'Entity for which the report is printed
            Dim strCriteria As String                                   'Report filter criteria

            Dim prmPriorYear As SqlParameter
            Dim prmPercentage As SqlParameter
            Dim prmPreviousData As SqlParameter
            Dim prmReportType As SqlParameter
            Dim prmLatestYrLeft As SqlParameter
            Dim prmCustomDetailTotalOnly As SqlParameter

            Dim strCMAction As String
            ' View ParameterID picks the layout family. Any value other than "100", "300" or "500"
            ' leaves strRptFileName empty.
            strCMAction = cboView.Text("ParameterID") ' To load for 3 views 100, 300, 500
            Select Case strCMAction
                Case "100" 'NormalView - sorted by Group
                    ' The three checkboxes choose the layout as follows. All off gives Rpt_Budget.
                    ' Prior+Percent, or Percent+PreviousM, gives BudgetMix. Prior+PreviousM gives
                    ' BudgetPP. All three gives Budget_Advanced. Percent alone gives
                    ' Budget_Percent. Prior alone or PreviousM alone falls to the final Else,
                    ' Budget_Single.
                    If chkPriorYear.Checked = False And chkPercentage.Checked = False And chkPreviousM.Checked = False Then
                        strRptFileName = "Rpt_Budget.rdlc" ' rptBudgetBSYearRange.rpt
                    ElseIf (chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = False) Or (chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = True) Then
                        strRptFileName = "Rpt_BudgetMix.rdlc" ' rptBudgetMix.rpt
                    ElseIf chkPriorYear.Checked = True And chkPercentage.Checked = False And chkPreviousM.Checked = True Then
                        strRptFileName = "Rpt_BudgetPP.rdlc" ' rptBudgetPP.rpt
                    ElseIf chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = True Then
                        strRptFileName = "Rpt_Budget_Advanced.rdlc" ' rptBudget_Advanced.rpt
                    ElseIf chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = False Then
                        strRptFileName = "Rpt_Budget_Percent.rdlc" ' rptBudget_Percent.rpt
                    Else : strRptFileName = "Rpt_Budget_Single.rdlc" ' rptBudget_Single.rpt
                    End If
                Case "300" 'Actual Amount Only
                    strRptFileName = "Rpt_BudgetActualOnly.rdlc" ' rptBudgetActualOnly.rpt
                Case "500" 'Budget Amount Only
                    strRptFileName = "Rpt_BudgetOnly.rdlc" ' rptBudgetOnly.rpt
            End Select
            ' Every layout uses the same data source name, so each .rdlc must bind to this name.
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"
            prmFinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmFinGroup.Value = intGroupId

            ' An empty Fin_BudgetReportingCode means no reporting group is chosen. In that case
            ' @FinEntity takes the chosen entity's code and the budget reporting group is 0. Otherwise
            ' the reporting code fills both @FinEntity and @intBudgetRptGrp.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then 'Entity
                strRptTitle = "Entity Financial Position Variance Analysis"
                strRptEntity = cboEntity.Text
                prmFinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
                prmFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmBudgetRptGrp = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
                prmBudgetRptGrp.Value = 0
            Else 'Group
                strRptTitle = "Group Financial Position Variance Analysis"
                strRptEntity = cboGroup.Text
                prmFinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
                prmFinEntity.Value = cboGroup.Text("Fin_BudgetReportingCode")
                prmBudgetRptGrp = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
                prmBudgetRptGrp.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' @FinParent always comes from the entity lookup, even when a budget reporting group
            ' drives @FinEntity.
            prmFinParent = New SqlParameter("@FinParent", SqlDbType.Int)
            prmFinParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            ' Group-only and cash-flow filtering are fixed off for this report; the form does not
            ' expose them.
            prmGroupOnly.Value = False

            prmFinFromYearCode = New SqlParameter("@FinFromYearCode", SqlDbType.Int)
            prmFinFromYearCode.Value = cboFromYear.Text("Fin_Year_Code")
            prmFinToYearCode = New SqlParameter("@FinToYearCode", SqlDbType.Int)
            prmFinToYearCode.Value = cboToYear.Text("Fin_Year_Code")

            prmOneMonth = New SqlParameter("@ReportingPeriod", SqlDbType.Int)
            prmLatestYr = New SqlParameter("@ReportingPeriodLatestYr", SqlDbType.Int)
            ' When the year type is "Year", both period parameters are 0. Otherwise the lookup
            ' texts are sent as they are, and gf_Validate has already made sure they are not
            ' blank.
            If pgTransactionYearType <> "Year" Then

                prmOneMonth.Value = cboReportingPeriod.Text
                prmLatestYr.Value = cboReportingPeriodLatestYr.Text
            Else
                prmOneMonth.Value = 0
                prmLatestYr.Value = 0
            End If

            prmIntLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            ' Level comes from the level lookup's ParameterID column, the value it was set to
            ' return at initialisation.
            prmIntLevel.Value = cboLevel.Text("ParameterID")

            prmRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            prmCashFlow.Value = False
            prmShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            prmShowAcc.Value = chkShowDetail.Checked
            prmCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            ' intCustomize is the Fin_CustomReport value that gf_Validate wrote back through its
            ' ByRef argument.
            prmCustomize.Value = intCustomize


            prmBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)
            ' Budget plan is sent by its Fin_BudgetPlan_Code, not by the Description the lookup
            ' displays.
            prmBudgetType.Value = intBudgetType.Text("Fin_BudgetPlan_Code")

            prmPriorYear = New SqlParameter("@bPriorYear", SqlDbType.Int)
            prmPriorYear.Value = chkPriorYear.Checked
            prmPercentage = New SqlParameter("@bPercentage", SqlDbType.Int)
            prmPercentage.Value = chkPercentage.Checked
            prmPreviousData = New SqlParameter("@bPreviousData", SqlDbType.Int)
            prmPreviousData.Value = chkPreviousM.Checked
            prmReportType = New SqlParameter("@intReportType", SqlDbType.Int)
            ' The report type is always "0" for this year-range report.
            prmReportType.Value = "0"

            'Adjustment Entity parameter
            prmActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            ' The adjustment group is optional. When it is blank, 0 is sent in place of an entity
            ' code.
            If cboAdjustemntGroup.Text.Trim <> "" Then
                prmActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                prmActualGroupCode.Value = 0
            End If

            prmActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            prmActualEqualBudget.Value = chkActualEqualBudget.Checked
            prmLatestYrLeft = New SqlParameter("@LatestYrLeft", SqlDbType.Bit)
            prmLatestYrLeft.Value = chkYearLeft.Checked

            'Mutliple-Actual Only
            prmCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            strCriteria = ""
            ' The Actual Only and Budget Only views add a suffix to the title chosen in the entity
            ' or group branch above.
            If strCMAction = "300" Then
                strRptTitle = strRptTitle & " - Actual Only"
            End If
            If strCMAction = "500" Then
                strRptTitle = strRptTitle & " - Budget Only"
            End If

            ' Sends all twenty-three parameters to the procedure in a single call; the procedure's
            ' returned dataset becomes the report's data source.
            dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               "Finproc_Rpt_Budget_BSYearRange", _
                                                     prmFinGroup, _
                                                     prmFinParent, _
                                                     prmFinEntity, _
                                                     prmFinFromYearCode, _
                                                     prmFinToYearCode, _
                                                     prmOneMonth, _
                                                     prmLatestYr, _
                                                     prmIntLevel, _
                                                     prmRemoveZero, _
                                                     prmGroupOnly, _
                                                     prmCashFlow, _
                                                     prmShowAcc, _
                                                     prmCustomize, _
                                                     prmBudgetType, _
                                                     prmBudgetRptGrp, _
                                                     prmPriorYear, _
                                                     prmPercentage, _
                                                     prmPreviousData, _
                                                     prmReportType, _
                                                     prmActualGroupCode, _
                                                     prmActualEqualBudget, _
                                                     prmLatestYrLeft, _
                                                     prmCustomDetailTotalOnly)

            ' The criteria string is always empty, so the report shows the title and entity line
            ' with no filter text.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsData, strRptTitle, strDSName, strRptFileName, strRptEntity, strCriteria))
            Return
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the form's selections in a fixed order and stops at the first failure, showing that
    ''' one error on its control. On success, intCustomize holds the selected custom report. Depends
    ''' on pgTransactionYearType and sFirstYearCode from gf_IntializeForm.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef cboPlan As DrateTix.FMerge_LookUp, _
                                ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry, _
                                Optional ByRef intCustomize As Integer = 0) As Boolean

        Try
            ' Clears errors from the previous run, then assumes the selections are valid until a
            ' check fails.
            ErrorProvider.Clear()
            gf_Validate = True
            Dim intTmp As Integer
            Dim dsTmp As DataSet = New DataSet
            Dim strSQL As String
            Dim strErrPeriod As String
            Dim strWhereCls As String
            Dim strLastOpenPd As String
            Dim i As Integer

            'Validate From Year
            If cboFromYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromYear, resourcesError.GetString("ErrFromYear"))
                gf_Validate = False : Exit Function
            End If

            'Check To Year
            If cboToYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboToYear, resourcesError.GetString("ErrToYear"))
                gf_Validate = False : Exit Function
            End If

            ' Compares the StartDate of the two selected years. An equal date passes, so a
            ' one-year range is allowed. A later From year is rejected even though the period list
            ' accepts either order.
            If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                ErrorProvider.SetError(cboFromYear, resourcesError.GetString("InvFromYear"))
                gf_Validate = False : Exit Function
            End If

            'Check required of Reporting Period
            If pgTransactionYearType <> "Year" Then
                strErrPeriod = ""
                If pgTransactionYearType = "Period" Then
                    strErrPeriod = resourcesError.GetString("InvalidPeriod")
                Else
                    strErrPeriod = resourcesError.GetString("InvalidQuarter")
                End If
                If cboReportingPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriod, strErrPeriod)
                    gf_Validate = False : Exit Function
                End If

                If cboReportingPeriodLatestYr.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriodLatestYr, strErrPeriod)
                    gf_Validate = False : Exit Function
                End If

                'If user select latest year = openingmax period then check the value
                If cboToYear.Text("Fin_Year_Code") = sFirstYearCode Then
                    strLastOpenPd = ""
                    strWhereCls = "WHERE GroupCode = '" & GroupId & "' AND Fin_Year_Code = '" & sFirstYearCode & "'"
                    If pgTransactionYearType = "Period" Then
                        strSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                        dsTmp = gf_ExecuteDataset(strSQL)
                        With dsTmp
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        strLastOpenPd = .Rows(0)(0)
                                    End If
                                End With
                            End If
                        End With

                        'Valid
                        If strLastOpenPd <> "" Then
                            ' Example: the earliest year's periods end at 12 and the user chose
                            ' 11. Both the To Year and the latest-year lookups then show the
                            ' error.
                            If cboReportingPeriodLatestYr.Text("FiscalPeriod") <> strLastOpenPd Then
                                ErrorProvider.SetError(cboToYear, resourcesError.GetString("InvalidOpenMaxPeriod"))
                                ErrorProvider.SetError(cboReportingPeriodLatestYr, resourcesError.GetString("InvalidOpenMaxPeriod"))
                                gf_Validate = False : Exit Function
                            End If
                        End If
                    Else
                        ' Quarter version of the same rule: the latest-year quarter must equal the
                        ' highest quarter code in the earliest year.
                        strSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & strWhereCls & " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                        dsTmp = gf_ExecuteDataset(strSQL)
                        With dsTmp
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        strLastOpenPd = .Rows(0)(0)
                                    End If
                                End With
                            End If
                        End With

                        'Valid
                        If strLastOpenPd <> "" Then
                            If cboReportingPeriodLatestYr.Text("Fin_Quater_Code") <> strLastOpenPd Then
                                ErrorProvider.SetError(cboToYear, resourcesError.GetString("InvalidOpenMaxQuarter"))
                                ErrorProvider.SetError(cboReportingPeriodLatestYr, resourcesError.GetString("InvalidOpenMaxQuarter"))
                                gf_Validate = False : Exit Function
                            End If
                        End If
                    End If
                End If
            End If

            'Check Group
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False : Exit Function
                End If
            End If

            'Check Level
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_Validate = False : Exit Function
            End If

            'Check Budget Type ( Plan )
            If cboPlan.Text.Trim = "" Then
                ErrorProvider.SetError(cboPlan, resourcesError.GetString("PlanBlank"))
                gf_Validate = False : Exit Function
            End If

            'Check Report Format Selection
            intTmp = 0
            For i = 0 To dgReportList.RowCount - 1
                If CBool(dgReportList.Rows(i).Cells("Select").Value) Then
                    intTmp = intTmp + 1
                    intCustomize = dgReportList.Rows(i).Cells("Fin_CustomReport").Value
                End If
                dgReportList.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
            Next

            ' Exactly one report format must be checked, and the error is shown on the first row.
            ' With an empty grid, Rows(0) throws, and the Catch below turns that into a False
            ' result.
            If intTmp > 1 Or intTmp = 0 Then
                dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText = resourcesError.GetString("InvalidReportFormat")
                gf_Validate = False : Exit Function
            End If

        Catch ex As Exception
            ' Any exception during validation counts as a failed validation, and the exception is
            ' also reported through the error handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
End Class
