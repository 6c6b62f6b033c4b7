' Prepares a budget year-range report screen and then runs its report. gf_IntializeForm binds the
' group, entity, level, plan and year lookups to their queries and sets the period labels from
' TransactionYearType. It also preselects a From year about four years back and the current year
' as To. The two reporting-period methods fill the period or quarter lookups, one for the whole
' chosen year range and one for the To year only, and preselect a default in each.
' gf_ProcessReportYearRange reads the controls into stored-procedure parameters, picks an .rdlc
' layout and shows the result. pgTransactionYearType is copied during gf_IntializeForm and steers
' the later methods, so that call comes first.
Imports DrateTix

Public Class clsRptBudgetYearRange
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used here only to preselect the default group in the group lookup.
    ''' </summary>
    Private pclsEntity As New FMergeBusiness.clsEntity
    ''' <summary>
    ''' Copy of TransactionYearType taken in gf_IntializeForm. "Year" gives generic label wording
    ''' and sends 0 for both reporting periods, while "Period" makes the year-to-date option list
    ''' fiscal periods instead of quarters.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Renders the final dataset into the report container in gf_ProcessReportYearRange.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Helper whose gf_IntializeForm configures the From and To year lookups before a year is
    ''' selected in them.
    ''' </summary>
    Private pclsRptReportsBSYearRange As New FMergeBusiness.clsRptReportsBSYearRange
    ''' <summary>
    ''' Code of the group's earliest fiscal year, used as the From year when no year lies four years
    ''' back. It stays "0" if the group has no M_Year rows.
    ''' </summary>
    Private sFirstYearCode As String = "0"

    ''' <summary>
    ''' The base-class hooks are not used by this screen; each returns Nothing, which a Boolean
    ''' function turns into False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return Nothing
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns no dataset; report data comes from gf_ProcessReportYearRange instead.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        Return Nothing
    End Function

    Public Overrides Function gf_Validate() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Binds every lookup, sets the labels and preselects defaults. The earliest-year code is read
    ''' before the From year is chosen because it is the fallback there. The Boolean result is never
    ''' assigned, so it is the default False on every path; exceptions go to gclsError.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef lblReportingPeriod As Label, ByRef lblReportingPeriodLatestYr As Label, ByRef cboLevel As FMerge_LookUp, ByRef cboPlan As FMerge_LookUp) As Boolean
        Try
            ' Copied first because the label text below and the later reporting-period methods
            ' read this field.
            pgTransactionYearType = TransactionYearType
            Dim pDataSet As New Data.DataSet
            '---- intialize entity---
            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The group lookup lists only entities flagged IsGroup in the current group,
                ' joined to their details for the description shown.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                                " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & FMergeBusiness.clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"

            End With
            With cboEnntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The entity lookup lists every entity of the current group, shown and ordered by
                ' description.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' For a non-yearly type the labels name that unit, so a type X shows "Reporting X" and
            ' "Reporting X for The Latest Year".
            If pgTransactionYearType <> "Year" Then
                lblReportingPeriod.Text = "Reporting " & pgTransactionYearType
                lblReportingPeriodLatestYr.Text = "Reporting " & pgTransactionYearType & " for The Latest Year"
            Else
                lblReportingPeriod.Text = "Reporting Period"
                lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
            End If

            With cboLevel
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' Levels come from system parameters of type Level; the selected ParameterID is
                ' later sent as @intLevel.
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With

            With cboPlan
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                ' Filtered on clsData.intGroupId, while the other lookups here use
                ' clsData.GroupId.
                .WhereClause = "Where GroupCode='" & FMergeBusiness.clsData.intGroupId & "'"
                .ReturnValue = "Description"
            End With

            pclsEntity.DefaultGroup(cboGroup)
            cboLevel.Text = 4
            ' Finds the group's earliest fiscal year by minimum StartDate; if several years share
            ' that start date, the first returned row is taken.
            Dim sSQL As String = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                                "                   WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "')"
            pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With pDataSet
                ' An empty result leaves sFirstYearCode at its starting "0".
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With
                End If
            End With
            ' The From lookup is configured by the shared helper before any year is selected in
            ' it.
            pclsRptReportsBSYearRange.gf_IntializeForm(cboFromYear)

            Dim sCurrentYear As String = CurrentYear
            ' Single quotes are doubled so the fiscal year name can sit inside the SQL string
            ' literal below.
            sCurrentYear = sCurrentYear.Replace("'", "''")

            ' Picks the year whose StartDate-to-EndDate span contains the current year's start
            ' date moved back four years. CONVERT style 106 round-trips each date through text,
            ' which drops the time of day so a time part cannot push a boundary day out. With
            ' back-to-back one-year records and a current year starting on day D, the match is the
            ' year that starts at D minus four years. That gives a five-year range including the
            ' current year.
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                    "      (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK) " & _
                    "       WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND FiscalYear = '" & sCurrentYear & "') >= " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                    "      (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK) " & _
                    "       WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND FiscalYear = '" & sCurrentYear & "') <= " & _
                    "      CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))"
            pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first matching row is selected in the From lookup by its
                            ' Fin_Year_Code.
                            cboFromYear.ReturnID(.Rows(0)("Fin_Year_Code"), "Fin_Year_Code")
                        Else
                            ' No year that far back exists, so the range starts at the group's
                            ' earliest year instead.
                            cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                        End If
                    End With
                Else
                    cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                End If
            End With
            ' The To year defaults to the current fiscal year, matched on the FiscalYear column
            ' rather than on the code.
            pclsRptReportsBSYearRange.gf_IntializeForm(cboToYear)
            cboToYear.ReturnID(CurrentYear, "FiscalYear")
        Catch ex As Exception
            ' Any failure while binding lookups or running the year queries is reported here, and
            ' later steps are skipped.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#Region "Reporting Period"
    ''' <summary>
    ''' Refreshes the reporting-period lookup for the whole From-To range after the view type
    ''' changes. Month view lists fiscal periods and quarter view lists quarters. Year-to-date lists
    ''' periods only when transactions are kept by "Period", and quarters otherwise. With no button
    ''' checked, the lookup is only cleared.
    ''' </summary>
    Public Function gf_IntializeReportingPeriod(ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboReportingPeriod As FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuater As RadioButton, ByRef rdYearToDate As RadioButton, ByRef lblReportingPeriod As Label) As Boolean
        Try
            ' Cleared first so a value from the previous list is not left showing when none of the
            ' branches below runs.
            cboReportingPeriod.Text = ""
            If rdYearToPeriod.Checked Then
                gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, True, cboReportingPeriod, lblReportingPeriod)
            End If
            If rdYearToQuater.Checked Then
                gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, False, cboReportingPeriod, lblReportingPeriod)
            End If
            If rdYearToDate.Checked Then
                If pgTransactionYearType = "Period" Then
                    gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, True, cboReportingPeriod, lblReportingPeriod)
                Else
                    gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, False, cboReportingPeriod, lblReportingPeriod)
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Points the lookup at the M_Period rows of the year range and preselects the highest period
    ''' or quarter found there. The label always becomes Period or Quarter wording, replacing the
    ''' text gf_IntializeForm set from the transaction year type.
    ''' </summary>
    Private Sub gs_IntializeReportingPeriodDetail(ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef blnPeriod As Boolean, ByRef cboReportingPeriod As FMerge_LookUp, ByRef lblReportingPeriod As Label)
        Dim sDefaultPeriod As String = ""
        Dim pDataSet As New Data.DataSet
        Dim sSQL As String
        ' Accepts the From and To codes in either order. With From 5 and To 3 the first branch
        ' matches nothing and the second matches codes 3 to 5, so swapped pickers still give the
        ' same range.
        Dim sQuery As String = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                               "      ((Fin_Year_Code >= '" & cboFromYear.Text("Fin_Year_Code") & "' AND " & _
                               "        Fin_Year_Code <= '" & cboToYear.Text("Fin_Year_Code") & "') OR " & _
                               "       (Fin_Year_Code <= '" & cboFromYear.Text("Fin_Year_Code") & "' AND " & _
                               "        Fin_Year_Code >= '" & cboToYear.Text("Fin_Year_Code") & "'))"
        If blnPeriod Then
            With cboReportingPeriod
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                .WhereClause = sQuery
                ' The GROUP BY inside the ORDER BY text lists each period once, since periods
                ' repeat across years. The CAST sorts numerically, so 10 follows 9 instead of
                ' following 1.
                .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                .ReturnValue = "FiscalPeriod"
            End With
            ' Same filter sorted descending, so TOP 1 returns the largest period in the range,
            ' e.g. 12 when periods 1 to 12 exist.
            sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & sQuery & " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"

            pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Stays empty when the range has no periods, and ReturnID then
                            ' receives an empty value.
                            sDefaultPeriod = .Rows(0)(0)
                        End If
                    End With
                End If
            End With
            cboReportingPeriod.ReturnID(sDefaultPeriod, "FiscalPeriod")
            lblReportingPeriod.Text = "Reporting Period"
        Else
            With cboReportingPeriod
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                .WhereClause = sQuery
                ' Quarters are grouped and cast to integers the same way, so each quarter appears
                ' once in numeric order.
                .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                .ReturnValue = "Fin_Quater_Code"
            End With
            ' The largest quarter code in the range becomes the default, e.g. 4 when quarters 1 to
            ' 4 exist.
            sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & sQuery & " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"

            pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDefaultPeriod = .Rows(0)(0)
                        End If
                    End With
                End If
            End With
            ' Preselects that highest quarter; it stays empty if the range has no quarters.
            cboReportingPeriod.ReturnID(sDefaultPeriod, "Fin_Quater_Code")
            lblReportingPeriod.Text = "Reporting Quarter"
        End If
    End Sub

#End Region

#Region "Reporting Period for The Latest Year"

    ''' <summary>
    ''' Uses the same dispatch as gf_IntializeReportingPeriod, but for the latest-year lookup, which
    ''' only looks at the To year.
    ''' </summary>
    Public Function gf_IntializeReportingPeriodCurrentYr(ByRef cboToYear As FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuater As RadioButton, ByRef rdYearToDate As RadioButton, ByRef cboReportingPeriodLatestYr As FMerge_LookUp, ByRef lblReportingPeriodLatestYr As Label) As Boolean
        Try
            cboReportingPeriodLatestYr.Text = ""
            If rdYearToPeriod.Checked Then
                gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, True, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
            End If
            If rdYearToQuater.Checked Then
                gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, False, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
            End If
            If rdYearToDate.Checked Then
                If pgTransactionYearType = "Period" Then
                    gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, True, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
                Else
                    gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, False, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Limits the lookup to the To year and tries the application's current period or quarter
    ''' first. Only if that leaves the lookup empty does it fall back to the highest one in that
    ''' year.
    ''' </summary>
    Private Sub gs_IntializeReportingPeriodCurrentYrDetail(ByRef cboToYear As FMerge_LookUp, ByRef blnPeriod As Boolean, ByRef cboReportingPeriodLatestYr As FMerge_LookUp, ByRef lblReportingPeriodLatestYr As Label)
        Dim sDefaultPeriod As String = ""
        Dim pDataSet As New Data.DataSet
        Dim sSQL As String
        ' A single-year filter, unlike the range filter used for the main reporting period.
        Dim sQuery As String = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                               "Fin_Year_Code = '" & cboToYear.Text("Fin_Year_Code") & "'"
        If blnPeriod Then
            With cboReportingPeriodLatestYr
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                .WhereClause = sQuery
                .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                .ReturnValue = "FiscalPeriod"
            End With
            ' The check below treats an empty lookup text after this call as no match for
            ' CurrentPeriod in the To year.
            cboReportingPeriodLatestYr.ReturnID(CurrentPeriod, "FiscalPeriod")
            If cboReportingPeriodLatestYr.Text = "" Then
                ' The fallback takes the largest FiscalPeriod in the To year, e.g. 12 when the
                ' current period belongs to another year.
                sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & sQuery & " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                With pDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sDefaultPeriod = .Rows(0)(0)
                            End If
                        End With
                    End If
                End With
                cboReportingPeriodLatestYr.ReturnID(sDefaultPeriod, "FiscalPeriod")
            End If
            lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
        Else
            With cboReportingPeriodLatestYr
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                .WhereClause = sQuery
                .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                .ReturnValue = "Fin_Quater_Code"
            End With
            ' Same first attempt for quarters, using CurrentQuarter.
            cboReportingPeriodLatestYr.ReturnID(CurrentQuarter, "Fin_Quater_Code")
            If cboReportingPeriodLatestYr.Text = "" Then
                ' The fallback takes the largest quarter code in the To year when the current
                ' quarter is not found there.
                sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & sQuery & " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                pDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                With pDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sDefaultPeriod = .Rows(0)(0)
                            End If
                        End With
                    End If
                End With
                cboReportingPeriodLatestYr.ReturnID(sDefaultPeriod, "Fin_Quater_Code")
            End If
            lblReportingPeriodLatestYr.Text = "Reporting Quarter for The Latest Year"
        End If
    End Sub
#End Region

#Region "Report"
    ''' <summary>
    ''' Builds the parameters for Finproc_Rpt_BudgetYearRange from the screen, picks the report
    ''' layout by view and options, and shows the result. Any exception is passed to gclsError.
    ''' </summary>
    Public Sub gf_ProcessReportYearRange(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboReportingPeriod As FMerge_LookUp, ByRef cboReportingPeriodLatestYr As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer, ByRef chkPriorYear As CheckBox, ByRef chkPercentage As CheckBox, ByRef chkPreviousM As CheckBox, ByRef cboAdjustemntGroup As FMerge_LookUp, ByRef chkActualEqualBudget As CheckBox, ByRef cboView As FMerge_LookUp, ByRef intBudgetType As Integer, ByRef chkYearLeft As CheckBox, ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox)
        Try
            Dim sReportHeader As String
            Dim sReportFileName As String
            Dim sSSP_Name As String = ""
            Dim pParaGroupId As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim pParaEntityId As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim pParaCompanyId As New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            Dim pParaFromYearCode As New SqlClient.SqlParameter("@FinFromYearCode", SqlDbType.Int)
            Dim pParaToYearCode As New SqlClient.SqlParameter("@FinToYearCode", SqlDbType.Int)
            Dim pParaReportingPeriod As New SqlClient.SqlParameter("@ReportingPeriod", SqlDbType.Int)
            Dim pParaReportingPeriodLatestYr As New SqlClient.SqlParameter("@ReportingPeriodLatestYr", SqlDbType.Int)
            Dim pParalevel As New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            Dim pParaRemoveZero As New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim pPararoupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim pParaCashFlow As New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim pParaShowAccDetail As New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim pParaCustomize As New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)
            Dim pParaBudgetType As New SqlClient.SqlParameter("@intBudgetType", SqlDbType.Int)
            Dim pParaBudgetRptGrp As New SqlClient.SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            Dim pParaPriorYear As New SqlClient.SqlParameter("@bPriorYear", SqlDbType.Int)
            Dim pParaPercentage As New SqlClient.SqlParameter("@bPercentage", SqlDbType.Int)
            Dim pParaPreviousM As New SqlClient.SqlParameter("@bPreviousData", SqlDbType.Int)
            Dim pParaAdjustGroup As New SqlClient.SqlParameter("@ActualGroupCode", SqlDbType.Int)
            Dim pParaEqual As New SqlClient.SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            Dim pParaReportingType As New SqlClient.SqlParameter("@iReportType", SqlDbType.Int)
            Dim pParaYearLeft As New SqlClient.SqlParameter("@LatestYrLeft", SqlDbType.Bit)
            Dim pParaCustomDetailTotal As New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            Dim pDataset As Data.DataSet
            Dim sHead As String = ""
            ' The view's ParameterID chooses the layout and the title suffix below; only 100, 300
            ' and 500 are handled, and any other view leaves sSSP_Name empty.
            Dim reportView As String = cboView.Text("ParameterID")

            Select Case reportView
                Case "100"
                    ' For view 100 the layout follows Prior year (P), Percentage (%) and Previous
                    ' data (M). None gives Rpt_Budget, P with % or % with M gives Mix, and P with
                    ' M gives PP. All three give Advanced, % alone gives Percent, and P alone or M
                    ' alone falls to Single.
                    If (chkPriorYear.Checked = False) And (chkPercentage.Checked = False) And (chkPreviousM.Checked = False) Then
                        sSSP_Name = "Rpt_Budget.rdlc"
                    ElseIf (chkPriorYear.Checked = True) And (chkPercentage.Checked = True) And (chkPreviousM.Checked = False) _
                        Or (chkPriorYear.Checked = False) And (chkPercentage.Checked = True) And (chkPreviousM.Checked = True) Then
                        sSSP_Name = "Rpt_BudgetMix.rdlc"
                    ElseIf (chkPriorYear.Checked = True) And (chkPercentage.Checked = False) And (chkPreviousM.Checked = True) Then
                        sSSP_Name = "Rpt_BudgetPP.rdlc"
                    ElseIf (chkPriorYear.Checked = True) And (chkPercentage.Checked = True) And (chkPreviousM.Checked = True) Then
                        sSSP_Name = "Rpt_Budget_Advanced.rdlc"
                    ElseIf (chkPriorYear.Checked = False) And (chkPercentage.Checked = True) And (chkPreviousM.Checked = False) Then
                        sSSP_Name = "Rpt_Budget_Percent.rdlc"
                    Else : sSSP_Name = "Rpt_Budget_Single.rdlc"
                    End If
                Case "300"
                    sSSP_Name = "Rpt_BudgetActualOnly.rdlc"
                Case "500"
                    sSSP_Name = "Rpt_BudgetOnly.rdlc"
            End Select
            ' Dataset name handed to the report viewer; it is the same for every layout.
            sReportFileName = "DS_Temp_Rpt_QuanliyingSummary"
            Dim sReportGroup As String
            Dim sReportEntity As String

            pParaGroupId.Value = FMergeBusiness.clsData.GroupId
            ' An empty Fin_BudgetReportingCode on the selected group means an entity report titled
            ' with the entity name; otherwise it is a group report titled with the group name.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                sReportGroup = "Entity Financial Performance"
                sReportEntity = cboEntity.Text
            Else
                sReportGroup = "Group Financial Performance"
                sReportEntity = cboGroup.Text
            End If
            ' @FinParent carries the selected entity's code in both modes.
            pParaCompanyId.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Exactly one of @FinEntity and @intBudgetRptGrp is non-zero. Entity mode sends the
            ' chosen entity's code with reporting group 0. Group mode sends entity 0 with the
            ' reporting code.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pParaEntityId.Value = cboEntity.Text("Fin_Entity_Main_Code")
                pParaBudgetRptGrp.Value = 0
            Else
                pParaEntityId.Value = 0
                pParaBudgetRptGrp.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If

            ' Group-only and cash-flow are fixed to False for this report.
            pPararoupOnly.Value = False
            pParaFromYearCode.Value = cboFromYear.Text("Fin_Year_Code")
            pParaToYearCode.Value = cboToYear.Text("Fin_Year_Code")
            ' Yearly transactions have no periods, so both period parameters are 0. Otherwise the
            ' lookups' text is sent into the Int parameters.
            If pgTransactionYearType <> "Year" Then
                pParaReportingPeriod.Value = cboReportingPeriod.Text
                pParaReportingPeriodLatestYr.Value = cboReportingPeriodLatestYr.Text
            Else
                pParaReportingPeriod.Value = 0
                pParaReportingPeriodLatestYr.Value = 0
            End If
            pParalevel.Value = cboLevel.Text("ParameterID")
            pParaRemoveZero.Value = chkRemoveZero.Checked
            pParaCashFlow.Value = False
            pParaShowAccDetail.Value = chkShowDetail.Checked
            pParaCustomize.Value = intCustomize
            pParaBudgetType.Value = intBudgetType
            pParaPriorYear.Value = chkPriorYear.Checked
            pParaPercentage.Value = chkPercentage.Checked
            pParaPreviousM.Value = chkPreviousM.Checked
            ' A blank adjustment group sends 0; otherwise the selected row's entity code is sent.
            If cboAdjustemntGroup.Text.Trim <> "" Then
                pParaAdjustGroup.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pParaAdjustGroup.Value = 0
            End If
            pParaEqual.Value = chkActualEqualBudget.Checked
            pParaCustomDetailTotal.Value = chkCustomDetailTotalOnly.Checked

            ' @iReportType is 1 for quarterly, 0 for monthly and 2 for yearly. The caller passes
            ' the radio button that drives the period choice, and if it is checked, its Name
            ' decides. A checked button named rdYearToQuarter gives 1 with the quarterly heading,
            ' and any other checked button gives 0. An unchecked button gives 2.
            If rdYearToPeriod.Checked = True Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    pParaReportingType.Value = 1
                    ' Heading text comes from the shared resource strings, followed by ": ".
                    sHead = FMergeBusiness.clsError.resourcesError.GetString("PLReportQuarterly") & ": "
                End If
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    pParaReportingType.Value = 0
                    sHead = FMergeBusiness.clsError.resourcesError.GetString("PLReportMonthly") & ": "
                End If
            Else
                pParaReportingType.Value = 2
                sHead = FMergeBusiness.clsError.resourcesError.GetString("PLReportYearly") & ": "
            End If
            pParaYearLeft.Value = chkYearLeft.Checked
            Dim sSPName As String = "Finproc_Rpt_BudgetYearRange"
            ' The Actual-only and Budget-only views get a suffix on the report title.
            If reportView = "300" Then
                sReportGroup &= " - Actual Only"
            End If
            If reportView = "500" Then
                sReportGroup &= " - Budget Only"
            End If

            ' Runs the procedure with all 23 parameters; each parameter's name must match the
            ' procedure's own, and the returned dataset is the report's only data source.
            pDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                     sSPName, _
                                                                                     pParaGroupId, _
                                                                                     pParaCompanyId, _
                                                                                     pParaEntityId, _
                                                                                     pParaFromYearCode, _
                                                                                     pParaToYearCode, _
                                                                                     pParaReportingPeriod, _
                                                                                     pParaReportingPeriodLatestYr, _
                                                                                     pParalevel, _
                                                                                     pParaRemoveZero, _
                                                                                     pPararoupOnly, _
                                                                                     pParaCashFlow, _
                                                                                     pParaShowAccDetail, _
                                                                                     pParaCustomize, _
                                                                                     pParaBudgetType, _
                                                                                     pParaBudgetRptGrp, _
                                                                                     pParaPriorYear, _
                                                                                     pParaPercentage, _
                                                                                     pParaPreviousM, _
                                                                                     pParaAdjustGroup, _
                                                                                     pParaEqual, _
                                                                                     pParaReportingType, _
                                                                                     pParaYearLeft, _
                                                                                     pParaCustomDetailTotal)

            ' Renders the dataset with the chosen layout, titles and heading into Rpt_Container
            ' and passes the result to ShowForm.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, pDataset, sReportGroup, sReportFileName, sSSP_Name, sReportEntity, sHead))

        Catch ex As Exception
            ' Errors from parameter conversion, the procedure or rendering all end here, and then
            ' no report is shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
