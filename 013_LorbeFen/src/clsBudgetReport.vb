' Builds the budget reports for the finance screens. Each public report routine reads the user's
' choices from lookups, check boxes and a radio button, turns them into a fresh set of
' stored-procedure parameters, runs the procedure through the shared connection helper, and passes
' the DataSet, a subtitle, a caption and a layout name to the report viewer helper for display. A
' setup routine first fills the report grid and binds the reporting-group lookup; the report
' routines later read that lookup to choose between entity and group mode. A private picker maps
' the chosen view code and three check boxes to the .rdlc layout used by the table reports, while
' the graph routine uses a fixed layout. Each public routine catches any exception and passes it
' to the shared error handler.
Option Explicit On
Imports System.Data.SqlClient
Imports MelbeTor
Imports Microsoft.Reporting.WinForms
''' <summary>
''' Besides the two helper fields below, the class keeps no state between calls. Every report
''' routine creates new SqlParameter objects on each call, so nothing set for one report carries
''' over into the next, and one instance can run several reports in turn.
''' </summary>
Public Class clsBudgetReport
    Inherits FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Period helper used only for subtitles: gf_RetrieveRecord is called with a period code and
    ''' the column name "EndDate", and the result goes through CDate and is formatted as day, short
    ''' month name and four-digit year.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Report viewer helper shared by all the report routines. gf_ExecuteReport receives the
    ''' DataSet, the data source name, the layout name, a caption and the subtitle. Its return value
    ''' is passed to ShowForm, except in gf_ProcessReport when the caller supplies its own viewer.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Prepares the selection screen. It binds dgObject to the custom-report rows for the current
    ''' group with report type "BR", hides the bookkeeping columns, appends a "Select" check box
    ''' column, and sets cboGroup's query so it lists the budget reporting groups of the current
    ''' group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry, ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        Dim dsReports As DataSet
        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamRptType As SqlParameter

        Dim sStoreProc As String
        Try
            sStoreProc = "Finproc_Trx_Custom_Report_MainSelect"
            ' @GroupCode is declared Int and receives the session group id; @RptType is
            ' NVarChar(20) and always receives "BR" in this routine.
            pReportParamGroupID = New SqlParameter("@GroupCode", SqlDbType.Int)
            pReportParamRptType = New SqlParameter("@RptType", SqlDbType.NVarChar, 20)
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            pReportParamRptType.Value = "BR"
            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProc, pReportParamGroupID, pReportParamRptType)

            ' Only the first table of the returned DataSet is bound. Every column name used below
            ' must exist in that table: Columns(name) yields Nothing for an unknown name, and
            ' setting a property on it throws, which ends in the Catch with the grid only partly
            ' set up.
            dgObject.DataSource = dsReports.Tables(0)
            With dgObject
                .Columns("Fin_CustomReport").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Custom_Rpt_Code").Visible = False
                .Columns("Custom_Rpt_Group").Visible = False
                .Columns("Custom_Rpt_Type").Visible = False
                .Columns("Custom_Rpt_Publish").Visible = False
                .Columns("AssemblyName").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False

                ' Custom_Rpt_Name is given a header text but stays hidden. The description is the
                ' only data column left visible; it is widened to 200 and made read-only so the
                ' grid cannot edit it.
                .Columns("Custom_Rpt_Name").HeaderText = "Name"
                .Columns("Custom_Rpt_Name").Visible = False
                .Columns("Custom_Rpt_Description").HeaderText = "Description"
                .Columns("Custom_Rpt_Description").Width = 200
                .Columns("Custom_Rpt_Description").ReadOnly = True
            End With

            ' The check box column is added after binding, so it is an unbound column appended
            ' after the data columns. Its ticks are held by the grid cells, not by the bound
            ' table. ThreeState False limits each cell to checked or unchecked.
            With dgObject
                Dim cellSel_Rpt As New DataGridViewCheckBoxColumn
                cellSel_Rpt.HeaderText = ""
                cellSel_Rpt.Name = "Select"
                cellSel_Rpt.ThreeState = False
                cellSel_Rpt.ReadOnly = False
                .Columns.Add(cellSel_Rpt)
            End With
            dgObject.Columns("Select").Width = 30


            ' The lookup receives its connection string and its query in separate parts: select
            ' list, where clause, order and return column. The report routines later read this
            ' lookup's Fin_BudgetReportingCode column, and an empty value there switches them to
            ' single-entity mode.
            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode AS RptCode, Description AS RptDesc " & _
                                        "FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "
                ' The group id is written into the where clause as a quoted literal when this line
                ' runs. The filter therefore reflects the group current at that moment and is not
                ' rebuilt later by this class.
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "RptDesc"
            End With

        Catch ex As Exception
            ' This is the only call that passes True as the handler's second argument; the report
            ' routines pass the exception alone.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Create a multiple period report for budget
    ''' </summary>
    ''' <param name="intBudgetType">0 - Monthly
    '''                             1 - YTD</param>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container _
                        , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                        , ByRef cboGroup As DrateTix.FMerge_LookUp _
                        , ByRef cboEntity As DrateTix.FMerge_LookUp _
                        , ByRef chkRemoveZero As CheckBox _
                        , ByRef chkShowDetail As CheckBox _
                        , ByRef cboLevel As DrateTix.FMerge_LookUp _
                        , ByRef intCustomize As Integer _
                        , ByRef chkPriorYear As CheckBox _
                        , ByRef chkPercentage As CheckBox _
                        , ByRef chkPreviousM As CheckBox _
                        , ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp _
                        , ByRef chkActualEqualBudget As CheckBox _
                        , ByRef cboView As DrateTix.FMerge_LookUp _
                        , ByRef chkCustomDetailTotalOnly As CheckBox _
                        , Optional ByVal sStoreProc As String = "", Optional ByVal intBudgetType As Integer = 0)

        ' Runs the multi-period procedure whose name the caller passes in sStoreProc. The subtitle
        ' gets the Monthly suffix only when that name is exactly
        ' Finproc_Rpt_BudgetMultiplePeriodByMonthly; any other name, including the empty default,
        ' gets the YTD suffix. The eighteen parameters are the same, and are passed in the same
        ' order, as in the quarterly routine, which differs mainly in fixing the procedure name.
        Dim dsReports As DataSet
        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamParentId As SqlParameter
        Dim pReportParamEntityCode As SqlParameter
        Dim pReportParamFromPeriod As SqlParameter
        Dim pReportParamLevel As SqlParameter
        Dim pReportParamRemoveZero As SqlParameter
        Dim pReportParamGroupOnly As SqlParameter
        Dim pReportParamCashFlow As SqlParameter
        Dim pReportParamShowAccount As SqlParameter
        Dim pReportParamCustomize As SqlParameter
        Dim pReportParamBudgetType As SqlParameter
        Dim pReportParamBudgetGroupCode As SqlParameter
        Dim pReportParamPriorYear As SqlParameter
        Dim pReportParamPercentage As SqlParameter
        Dim pReportParamPreviousData As SqlParameter
        Dim pReportParamActualGroupCode As SqlParameter
        Dim pReportParamActualEqualBudget As SqlParameter
        Dim pReportParamCustomDetailTotalOnly As SqlParameter

        Dim sName As String
        Dim sStrPeriod As String
        Dim sSubTitle As String
        Dim sEmbeddedRptName As String
        Dim sParaView As String
        Dim sSelectString As String
        Try
            sEmbeddedRptName = ""
            sSubTitle = ""
            sParaView = ""

            ' The names are those the procedures expect. @FinToPeriod receives the period chosen
            ' in cboFromPeriod despite the From name. @bPriorYear, @bPercentage and @bPreviousData
            ' are declared Int, unlike the other flags, which are Bit.
            pReportParamGroupID = New SqlParameter("@FinGroup", SqlDbType.Int)
            pReportParamParentId = New SqlParameter("@FinParent", SqlDbType.Int)
            pReportParamEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            pReportParamFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pReportParamLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pReportParamRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pReportParamGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pReportParamCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pReportParamShowAccount = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            pReportParamCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            pReportParamBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)
            pReportParamBudgetGroupCode = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            pReportParamPriorYear = New SqlParameter("@bPriorYear", SqlDbType.Int)
            pReportParamPercentage = New SqlParameter("@bPercentage", SqlDbType.Int)
            pReportParamPreviousData = New SqlParameter("@bPreviousData", SqlDbType.Int)
            pReportParamActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            pReportParamActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            pReportParamCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' The view lookup's ParameterID is a string code. It picks the layout through
            ' ps_BudgetEmbeddedReportName and, for "300" and "500", adds a subtitle suffix further
            ' down. With any code other than "100", "300" or "500", sParaView stays empty.
            sSelectString = cboView.Text("ParameterID")
            ' sParaView is filled through the ByRef argument and is later handed to
            ' gf_ExecuteReport as the layout name, so this call must come before the report is
            ' executed.
            ps_BudgetEmbeddedReportName(sSelectString, chkPriorYear, chkPercentage, chkPreviousM, sParaView)


            'Start: Report Value)
            sName = "DS_Temp_Rpt_QuanliyingSummary"
            ' @FinGroup always carries the session group, and @FinParent is left as Nothing in
            ' this routine. The data source name set just above is the same string in every
            ' routine of this class, so all the layouts bind to one DataSet name.
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            pReportParamParentId.Value = Nothing
            ' An empty reporting-group code means no group was picked. In that case the report
            ' runs for the entity in cboEntity, with @bGroupOnly True and group code 0. Otherwise
            ' the entity is left unset, @bGroupOnly is False and the group's code is sent.
            ' sStrPeriod takes the displayed text of whichever lookup was used. The Entity/Group
            ' subtitle set here is overwritten below.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pReportParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sSubTitle = "Entity Financial Performance"
                pReportParamGroupOnly.Value = True
                sStrPeriod = cboEntity.Text
                pReportParamBudgetGroupCode.Value = 0
            Else
                sSubTitle = "Group Financial Performance"
                pReportParamEntityCode.Value = Nothing
                pReportParamGroupOnly.Value = False
                sStrPeriod = cboGroup.Text
                pReportParamBudgetGroupCode.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If

            ' The period code and the level are read from named columns of their lookups, not from
            ' the displayed text. A missing selection therefore surfaces as whatever the lookup
            ' returns for that column.
            pReportParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pReportParamLevel.Value = cboLevel.Text("ParameterID")
            pReportParamRemoveZero.Value = chkRemoveZero.Checked
            ' @CashFlow is always False in every report routine of this class.
            pReportParamCashFlow.Value = False
            pReportParamShowAccount.Value = chkShowDetail.Checked
            pReportParamCustomize.Value = intCustomize
            pReportParamBudgetType.Value = intBudgetType
            pReportParamPriorYear.Value = chkPriorYear.Checked
            pReportParamPercentage.Value = chkPercentage.Checked
            pReportParamPreviousData.Value = chkPreviousM.Checked
            ' A blank adjustment lookup, after trimming, sends 0 rather than leaving the parameter
            ' unset. This is the same default the entity branch above uses for the budget group
            ' code.
            If cboAdjustemntGroup.Text.Trim <> String.Empty Then
                pReportParamActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pReportParamActualGroupCode.Value = 0
            End If
            pReportParamActualEqualBudget.Value = chkActualEqualBudget.Checked
            pReportParamCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Replaces the Entity/Group text chosen above with the PLReportYearly resource string,
            ' a space and the end date of the selected period in dd MMM yyyy form. The
            ' mode-specific suffixes are appended to this string.
            sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' The comparison is an exact, case-sensitive string match. A procedure name that
            ' differs only in letter case is still labelled YTD, while it is still the name
            ' actually run.
            If sStoreProc = "Finproc_Rpt_BudgetMultiplePeriodByMonthly" Then   ' Monthly Multi-Period
                sSubTitle = sSubTitle & " (Multi-period Monthly)"
            Else        ' YTD Multi-Period
                sSubTitle = sSubTitle & " (Multi-period YTD)"
            End If
            ' Codes "300" and "500" each add their own suffix, and "100" adds none. The two tests
            ' are separate Ifs, but one code can match at most one of them, so at most one suffix
            ' is added.
            If sSelectString = "300" Then
                sSubTitle = sSubTitle & " - Actual Only"
            End If
            If sSelectString = "500" Then
                sSubTitle = sSubTitle & " - Budget Only"
            End If


            ' All eighteen parameters are passed. The first table of the result is what the layout
            ' named by sParaView renders.
            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProc, pReportParamGroupID, pReportParamParentId, pReportParamEntityCode _
                                                , pReportParamFromPeriod, pReportParamLevel, pReportParamRemoveZero, pReportParamGroupOnly _
                                                , pReportParamCashFlow, pReportParamShowAccount, pReportParamCustomize, pReportParamBudgetType, pReportParamBudgetGroupCode _
                                                , pReportParamPriorYear, pReportParamPercentage, pReportParamPreviousData, pReportParamActualGroupCode, pReportParamActualEqualBudget, pReportParamCustomDetailTotalOnly)


            ' The subtitle is passed in two argument positions. sStrPeriod here holds the entity
            ' or group caption, because this routine never builds a period range.
            FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReports, sSubTitle, sName, sParaView, sStrPeriod, sSubTitle))

        Catch ex As Exception
            ' Any failure, whether reading a lookup column, looking up the end date, converting it
            ' with CDate or running the procedure, lands here. In that case ShowForm is never
            ' reached and no report appears.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as the multi-period routine but always runs
    ''' Finproc_Rpt_BudgetMultiplePeriodQuarterly, and its subtitle always ends with Multi-period
    ''' Quarterly. The caller has no argument for choosing the procedure.
    ''' </summary>
    Public Sub gf_ProcessReportMutipleQuarterly(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container _
                        , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                        , ByRef cboGroup As DrateTix.FMerge_LookUp _
                        , ByRef cboEntity As DrateTix.FMerge_LookUp _
                        , ByRef chkRemoveZero As CheckBox _
                        , ByRef chkShowDetail As CheckBox _
                        , ByRef cboLevel As DrateTix.FMerge_LookUp _
                        , ByRef intCustomize As Integer _
                        , ByRef chkPriorYear As CheckBox _
                        , ByRef chkPercentage As CheckBox _
                        , ByRef chkPreviousM As CheckBox _
                        , ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp _
                        , ByRef chkActualEqualBudget As CheckBox _
                        , ByRef cboView As DrateTix.FMerge_LookUp _
                        , ByRef chkCustomDetailTotalOnly As CheckBox _
                        , Optional ByVal intBudgetType As Integer = 0)

        Dim dsReports As DataSet
        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamParentId As SqlParameter
        Dim pReportParamEntityCode As SqlParameter
        Dim pReportParamFromPeriod As SqlParameter
        Dim pReportParamLevel As SqlParameter
        Dim pReportParamRemoveZero As SqlParameter
        Dim pReportParamGroupOnly As SqlParameter
        Dim pReportParamCashFlow As SqlParameter
        Dim pReportParamShowAccount As SqlParameter
        Dim pReportParamCustomize As SqlParameter
        Dim pReportParamBudgetType As SqlParameter
        Dim pReportParamBudgetGroupCode As SqlParameter
        Dim pReportParamPriorYear As SqlParameter
        Dim pReportParamPercentage As SqlParameter
        Dim pReportParamPreviousData As SqlParameter
        Dim pReportParamActualGroupCode As SqlParameter
        Dim pReportParamActualEqualBudget As SqlParameter
        Dim pReportParamCustomDetailTotalOnly As SqlParameter

        Dim sName As String
        Dim sStrPeriod As String
        Dim sSubTitle As String
        Dim sStoreProc As String
        Dim sEmbeddedRptName As String
        Dim sParaView As String
        Dim sSelectString As String

        Try
            sEmbeddedRptName = ""
            sSubTitle = ""
            sParaView = ""
            pReportParamGroupID = New SqlParameter("@FinGroup", SqlDbType.Int)
            pReportParamParentId = New SqlParameter("@FinParent", SqlDbType.Int)
            pReportParamEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            pReportParamFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pReportParamLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pReportParamRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pReportParamGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pReportParamCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pReportParamShowAccount = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            pReportParamCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            pReportParamBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)
            pReportParamBudgetGroupCode = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            pReportParamPriorYear = New SqlParameter("@bPriorYear", SqlDbType.Int)
            pReportParamPercentage = New SqlParameter("@bPercentage", SqlDbType.Int)
            pReportParamPreviousData = New SqlParameter("@bPreviousData", SqlDbType.Int)
            pReportParamActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            pReportParamActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            pReportParamCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' The view code drives both the layout name and the Actual Only/Budget Only suffix,
            ' exactly as in the multi-period routine.
            sSelectString = cboView.Text("ParameterID")
            ps_BudgetEmbeddedReportName(sSelectString, chkPriorYear, chkPercentage, chkPreviousM, sParaView)

            'Start: Report Value
            sName = "DS_Temp_Rpt_QuanliyingSummary"
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            pReportParamParentId.Value = Nothing
            ' The entity-versus-group split matches the multi-period routine: an empty
            ' reporting-group code selects the entity path and sends 0 as the group code.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pReportParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sSubTitle = "Entity Financial Performance"
                pReportParamGroupOnly.Value = True
                sStrPeriod = cboEntity.Text
                pReportParamBudgetGroupCode.Value = 0
            Else
                sSubTitle = "Group Financial Performance"
                pReportParamEntityCode.Value = Nothing
                pReportParamGroupOnly.Value = False
                sStrPeriod = cboGroup.Text
                pReportParamBudgetGroupCode.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' Hard-coded procedure name. Switching to another quarterly procedure means editing
            ' this line, because the signature has no sStoreProc argument.
            sStoreProc = "Finproc_Rpt_BudgetMultiplePeriodQuarterly"
            pReportParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pReportParamLevel.Value = cboLevel.Text("ParameterID")
            pReportParamRemoveZero.Value = chkRemoveZero.Checked
            pReportParamCashFlow.Value = False
            pReportParamShowAccount.Value = chkShowDetail.Checked
            pReportParamCustomize.Value = intCustomize
            pReportParamBudgetType.Value = intBudgetType
            pReportParamPriorYear.Value = chkPriorYear.Checked
            pReportParamPercentage.Value = chkPercentage.Checked
            pReportParamPreviousData.Value = chkPreviousM.Checked
            If cboAdjustemntGroup.Text.Trim <> String.Empty Then
                pReportParamActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pReportParamActualGroupCode.Value = 0
            End If
            pReportParamActualEqualBudget.Value = chkActualEqualBudget.Checked
            pReportParamCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The yearly resource text and the selected period's end date replace the Entity/Group
            ' subtitle. The Quarterly label comes only from the suffix appended next.
            sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")


            sSubTitle = sSubTitle & " (Multi-period Quarterly)"
            If sSelectString = "300" Then
                sSubTitle = sSubTitle & " - Actual Only"
            End If
            If sSelectString = "500" Then
                sSubTitle = sSubTitle & " - Budget Only"
            End If

            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProc, pReportParamGroupID, pReportParamParentId, pReportParamEntityCode _
                                                  , pReportParamFromPeriod, pReportParamLevel, pReportParamRemoveZero, pReportParamGroupOnly _
                                                  , pReportParamCashFlow, pReportParamShowAccount, pReportParamCustomize, pReportParamBudgetType, pReportParamBudgetGroupCode _
                                                  , pReportParamPriorYear, pReportParamPercentage, pReportParamPreviousData, pReportParamActualGroupCode, pReportParamActualEqualBudget, pReportParamCustomDetailTotalOnly)

            ' Always opens the result through ShowForm; this routine has no option for drawing
            ' into an existing viewer.
            FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReports, sSubTitle, sName, sParaView, sStrPeriod, sSubTitle))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <param name="intBudgetType">1 - YTD
    '''                             2 - Monthly
    '''                             3 - Quarterly
    '''                             4 - Condensed
    '''                             5 - GRAPHICAL</param>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container _
                                , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                , ByRef chkRemoveZero As CheckBox _
                                , ByRef chkShowDetail As CheckBox _
                                , ByRef cboLevel As DrateTix.FMerge_LookUp _
                                , ByRef rdYearToPeriod As RadioButton _
                                , ByRef intCustomize As Integer _
                                , ByRef chkPriorYear As CheckBox _
                                , ByRef chkPercentage As CheckBox _
                                , ByRef chkPreviousM As CheckBox _
                                , ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp _
                                , ByRef chkActualEqualBudget As CheckBox _
                                , ByRef cboView As DrateTix.FMerge_LookUp _
                                , ByRef chkCustomDetailTotalOnly As CheckBox _
                                , Optional ByVal rptViewer As ReportViewer = Nothing _
                                , Optional ByVal intBudgetType As Integer = 0)

        ' Single-period budget report through Finproc_Rpt_Budget. It sends the eighteen parameters
        ' of the multi-period routines plus @iReportType, which is set from the radio button. When
        ' the button is checked, its Name selects quarter (rdYearToQuarter) or month (any other
        ' name); when it is unchecked, the report is YTD. If rptViewer is supplied, the report is
        ' drawn into it instead of a new form.
        Dim dsReports As DataSet
        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamParentId As SqlParameter
        Dim pReportParamEntityCode As SqlParameter
        Dim pReportParamFromPeriod As SqlParameter
        Dim pReportParamLevel As SqlParameter
        Dim pReportParamRemoveZero As SqlParameter
        Dim pReportParamGroupOnly As SqlParameter
        Dim pReportParamCashFlow As SqlParameter
        Dim pReportParamShowAccount As SqlParameter
        Dim pReportParamCustomize As SqlParameter
        Dim pReportParamBudgetType As SqlParameter
        Dim pReportParamBudgetGroupCode As SqlParameter
        Dim pReportParamPriorYear As SqlParameter
        Dim pReportParamPercentage As SqlParameter
        Dim pReportParamPreviousData As SqlParameter
        Dim pReportParamReportType As SqlParameter
        Dim pReportParamActualGroupCode As SqlParameter
        Dim pReportParamActualEqualBudget As SqlParameter
        Dim pReportParamCustomDetailTotalOnly As SqlParameter

        Dim sName As String
        Dim sStrPeriod As String
        Dim sSubTitle As String
        Dim sEmbeddedRptName As String
        Dim sParaView As String
        Dim sSelectString As String

        ' These variables are used only on the quarter path, to find the fiscal periods that make
        ' up the chosen quarter.
        Dim dsPeriod As DataSet
        Dim sSQL As String
        Dim pPeriodFiscalYear As SqlParameter
        Dim pPeriodQuarterCode As SqlParameter
        Dim pPeriodGroupCode As SqlParameter
        Try
            sEmbeddedRptName = ""
            sSubTitle = ""
            sParaView = ""
            pReportParamGroupID = New SqlParameter("@FinGroup", SqlDbType.Int)
            pReportParamParentId = New SqlParameter("@FinParent", SqlDbType.Int)
            pReportParamEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            pReportParamFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pReportParamLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pReportParamRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pReportParamGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pReportParamCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pReportParamShowAccount = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            pReportParamCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            pReportParamBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)

            pReportParamBudgetGroupCode = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            pReportParamPriorYear = New SqlParameter("@bPriorYear", SqlDbType.Int)
            pReportParamPercentage = New SqlParameter("@bPercentage", SqlDbType.Int)
            pReportParamPreviousData = New SqlParameter("@bPreviousData", SqlDbType.Int)
            pReportParamReportType = New SqlParameter("@iReportType", SqlDbType.Int)
            pReportParamActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            pReportParamActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            pReportParamCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' The view code and layout are resolved before any other input is read. An exception
            ' in the picker would reach the Catch before any database call.
            sSelectString = cboView.Text("ParameterID")
            ps_BudgetEmbeddedReportName(sSelectString, chkPriorYear, chkPercentage, chkPreviousM, sParaView)


            'Start: Report Value
            sName = "DS_Temp_Rpt_QuanliyingSummary"
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            pReportParamParentId.Value = Nothing
            ' This is the same entity/group branch as in the multi-period routines. sStrPeriod set
            ' here survives only on the YTD path, because the checked-button path replaces it with
            ' a BETWEEN range.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pReportParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sSubTitle = "Entity Financial Performance"
                pReportParamGroupOnly.Value = True
                sStrPeriod = cboEntity.Text
                pReportParamBudgetGroupCode.Value = 0
            Else
                sSubTitle = "Group Financial Performance"
                pReportParamEntityCode.Value = Nothing
                pReportParamGroupOnly.Value = False
                sStrPeriod = cboGroup.Text
                pReportParamBudgetGroupCode.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            pReportParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pReportParamLevel.Value = cboLevel.Text("ParameterID")
            pReportParamRemoveZero.Value = chkRemoveZero.Checked
            pReportParamCashFlow.Value = False
            pReportParamShowAccount.Value = chkShowDetail.Checked
            pReportParamCustomize.Value = intCustomize
            pReportParamBudgetType.Value = intBudgetType

            pReportParamPriorYear.Value = chkPriorYear.Checked
            pReportParamPercentage.Value = chkPercentage.Checked
            pReportParamPreviousData.Value = chkPreviousM.Checked
            If cboAdjustemntGroup.Text.Trim <> String.Empty Then
                pReportParamActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pReportParamActualGroupCode.Value = 0
            End If
            pReportParamActualEqualBudget.Value = chkActualEqualBudget.Checked
            pReportParamCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' rdYearToPeriod is whichever radio button the caller passes. Its Checked state
            ' chooses between a to-period report and YTD, and its Name chooses between quarter and
            ' month. The first range uses the lookup's displayed text at both ends; for example,
            ' text X gives BETWEEN 'X' AND 'X'.
            If rdYearToPeriod.Checked = True Then
                sStrPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"

                If CStr(rdYearToPeriod.Name) = "rdYearToQuarter" Then
                    ' Lists the current fiscal year's periods whose quarter code equals the
                    ' lookup's displayed text, newest first. Row 0 therefore holds the last period
                    ' of the quarter, and the last row holds the first.
                    sSQL = "SELECT FiscalPeriod,M_Period.EndDate" & _
                            " FROM M_Period WITH (NOLOCK)" & _
                            " INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code" & _
                            " WHERE M_Year.FiscalYear=@FiscalYear" & _
                            " AND M_Period.Fin_Quater_Code= @QuarterCode" & _
                            " AND M_Period.GroupCode=@GroupCode" & _
                            " ORDER BY FiscalPeriod DESC "

                    ' All values are bound as parameters. The fiscal year and the quarter code go
                    ' as NVarChar, so the quarter text is compared as a string.
                    pPeriodFiscalYear = New SqlParameter("@FiscalYear", SqlDbType.NVarChar)
                    pPeriodQuarterCode = New SqlParameter("@QuarterCode", SqlDbType.NVarChar)
                    pPeriodGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                    pPeriodFiscalYear.Value = FMergeBusiness.clsData.CurrentYear
                    pPeriodQuarterCode.Value = cboFromPeriod.Text
                    pPeriodGroupCode.Value = FMergeBusiness.clsData.GroupId

                    ' The helper runs plain SQL here because CommandType.Text is passed, even
                    ' though its name refers to stored procedures.
                    dsPeriod = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pPeriodFiscalYear, pPeriodQuarterCode, pPeriodGroupCode)

                    ' With rows found, the range spans the whole quarter. For periods 7, 8 and 9,
                    ' the descending order puts 9 in row 0 and 7 last, giving BETWEEN '7' AND '9'.
                    ' With no rows, the one-period range set above remains.
                    If dsPeriod.Tables(0).Rows.Count > 0 Then
                        sStrPeriod = " BETWEEN '" & dsPeriod.Tables(0).Rows(dsPeriod.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                                   " AND '" & dsPeriod.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If

                    ' The quarterly subtitle uses the EndDate of row 0, which is the latest period
                    ' of the quarter under the descending order, so the date shown is the
                    ' quarter's closing date.
                    sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsPeriod.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    ' The enmBudgetReportType value is sent as @iReportType: YRTOQ on the quarter
                    ' path, YRTOP on the month path and YTD when the button is unchecked.
                    pReportParamReportType.Value = enmBudgetReportType.YRTOQ
                    sSubTitle = sSubTitle & " (Quarter)"
                End If
                ' A separate If rather than Else, but its test is the exact opposite of the one
                ' above, so exactly one of the two blocks runs. The monthly subtitle uses the
                ' selected period's own end date, not a quarter end.
                If CStr(rdYearToPeriod.Name) <> "rdYearToQuarter" Then
                    sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                    pReportParamReportType.Value = enmBudgetReportType.YRTOP
                    sSubTitle = sSubTitle & " (Monthly)"
                End If
            Else
                ' When the button is unchecked, sStrPeriod keeps the entity or group caption, the
                ' subtitle uses the yearly resource text, and the suffix is (YTD).
                sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                pReportParamReportType.Value = enmBudgetReportType.YTD
                sSubTitle = sSubTitle & " (YTD)"
            End If
            ' The view suffix is appended after the Quarter, Monthly or YTD suffix. For example, a
            ' quarter report with view "300" ends with " (Quarter) - Actual Only".
            If sSelectString = "300" Then
                sSubTitle = sSubTitle & " - Actual Only"
            End If
            If sSelectString = "500" Then
                sSubTitle = sSubTitle & " - Budget Only"
            End If


            ' The procedure name is fixed. The nineteen parameters include @iReportType, which the
            ' multi-period and condensed routines do not send.
            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Budget", pReportParamGroupID, pReportParamParentId, pReportParamEntityCode _
                                                , pReportParamFromPeriod, pReportParamLevel, pReportParamRemoveZero, pReportParamGroupOnly _
                                                , pReportParamCashFlow, pReportParamShowAccount, pReportParamCustomize, pReportParamBudgetType, pReportParamBudgetGroupCode _
                                                , pReportParamPriorYear, pReportParamPercentage, pReportParamPreviousData, pReportParamReportType, pReportParamActualGroupCode, pReportParamActualEqualBudget, pReportParamCustomDetailTotalOnly)

            ' Without a viewer, the helper's result is shown as a new form. With a viewer, the
            ' report is drawn into it and the helper's return value is ignored.
            If rptViewer Is Nothing Then
                FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReports, sSubTitle, sName, sParaView, sStrPeriod, sSubTitle))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, dsReports, sSubTitle, sName, sParaView, sStrPeriod, sSubTitle)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <param name="intBudgetType">1 - YTD
    '''                             2 - Monthly
    '''                             3 - Quarterly
    '''                             4 - Condensed
    '''                             5 - GRAPHICAL</param>
    Public Sub gf_ProcessReportCondensed(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container _
                                        , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                        , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                        , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                        , ByRef chkRemoveZero As CheckBox _
                                        , ByRef chkShowDetail As CheckBox _
                                        , ByRef cboLevel As DrateTix.FMerge_LookUp _
                                        , ByRef rdYearToPeriod As RadioButton _
                                        , ByRef intCustomize As Integer _
                                        , ByRef chkPriorYear As CheckBox _
                                        , ByRef chkPercentage As CheckBox _
                                        , ByRef chkPreviousM As CheckBox _
                                        , ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp _
                                        , ByRef chkActualEqualBudget As CheckBox _
                                        , ByRef cboView As DrateTix.FMerge_LookUp _
                                        , ByRef chkCustomDetailTotalOnly As CheckBox _
                                        , Optional ByVal intBudgetType As Integer = 0)

        ' Condensed budget report. The procedure is chosen by the radio button's Name alone:
        ' rdAnalysisYearly gives Finproc_Rpt_BudgetCondensedYear, and any other name gives the
        ' quarterly procedure. Checked is not consulted here. The parameter rules differ from the
        ' other routines: the entity code is always sent, @FinParent carries the entity code or 0,
        ' and @bGroupOnly is always False.
        Dim dsReports As DataSet
        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamParentId As SqlParameter
        Dim pReportParamEntityCode As SqlParameter
        Dim pReportParamFromPeriod As SqlParameter
        Dim pReportParamLevel As SqlParameter
        Dim pReportParamRemoveZero As SqlParameter
        Dim pReportParamGroupOnly As SqlParameter
        Dim pReportParamCashFlow As SqlParameter
        Dim pReportParamShowAccount As SqlParameter
        Dim pReportParamCustomize As SqlParameter
        Dim pReportParamBudgetType As SqlParameter

        Dim pReportParamBudgetGroupCode As SqlParameter

        Dim pReportParamPriorYear As SqlParameter
        Dim pReportParamPercentage As SqlParameter
        Dim pReportParamPreviousData As SqlParameter

        Dim pReportParamActualGroupCode As SqlParameter
        Dim pReportParamActualEqualBudget As SqlParameter
        Dim pReportParamCustomDetailTotalOnly As SqlParameter

        Dim sName As String
        Dim sStrPeriod As String
        Dim sSubTitle As String
        Dim sStoreProc As String
        Dim sEmbeddedRptName As String
        Dim sParaView As String
        Dim sSelectString As String
        Try
            sEmbeddedRptName = ""
            sSubTitle = ""
            sParaView = ""

            pReportParamGroupID = New SqlParameter("@FinGroup", SqlDbType.Int)
            pReportParamParentId = New SqlParameter("@FinParent", SqlDbType.Int)
            pReportParamEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            pReportParamFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pReportParamLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pReportParamRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pReportParamGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pReportParamCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pReportParamShowAccount = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            pReportParamCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            pReportParamBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)

            pReportParamBudgetGroupCode = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            pReportParamPriorYear = New SqlParameter("@bPriorYear", SqlDbType.Int)
            pReportParamPercentage = New SqlParameter("@bPercentage", SqlDbType.Int)
            pReportParamPreviousData = New SqlParameter("@bPreviousData", SqlDbType.Int)

            pReportParamActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            pReportParamActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)
            pReportParamCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' The view code is resolved the same way as in the other table reports. Only the
            ' Actual Only/Budget Only suffix is added, with no period-type suffix.
            sSelectString = cboView.Text("ParameterID")
            ps_BudgetEmbeddedReportName(sSelectString, chkPriorYear, chkPercentage, chkPreviousM, sParaView)


            'Start: Report Value)
            sName = "DS_Temp_Rpt_QuanliyingSummary"
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            ' The same condition is tested twice. This first test sets only the caption pieces,
            ' and the second sets the parameters. Both must use the same test, or the caption and
            ' the data would describe different modes.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                sSubTitle = "Entity Financial Performance"
                sStrPeriod = cboEntity.Text
            Else
                sSubTitle = "Group Financial Performance"
                sStrPeriod = cboGroup.Text
            End If
            ' @FinEntity is taken from cboEntity even when a reporting group is chosen. The other
            ' routines leave it unset in group mode.
            pReportParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' In entity mode, @FinParent repeats the entity code and the group code is 0. In group
            ' mode, @FinParent is 0 and the group's code goes in @intBudgetRptGrp.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pReportParamParentId.Value = cboEntity.Text("Fin_Entity_Main_Code")
                pReportParamBudgetGroupCode.Value = 0
            Else
                pReportParamParentId.Value = 0
                pReportParamBudgetGroupCode.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' Always False here, whatever the mode. The entity/group distinction reaches the
            ' procedure only through @FinParent and @intBudgetRptGrp.
            pReportParamGroupOnly.Value = False
            pReportParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pReportParamLevel.Value = cboLevel.Text("ParameterID")
            pReportParamRemoveZero.Value = chkRemoveZero.Checked
            pReportParamCashFlow.Value = False
            pReportParamShowAccount.Value = chkShowDetail.Checked
            pReportParamCustomize.Value = intCustomize
            pReportParamBudgetType.Value = intBudgetType
            pReportParamPriorYear.Value = chkPriorYear.Checked
            pReportParamPercentage.Value = chkPercentage.Checked
            pReportParamPreviousData.Value = chkPreviousM.Checked
            If cboAdjustemntGroup.Text.Trim <> String.Empty Then
                pReportParamActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pReportParamActualGroupCode.Value = 0
            End If
            pReportParamActualEqualBudget.Value = chkActualEqualBudget.Checked
            pReportParamCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The yearly subtitle takes its date from the last period of the current fiscal year,
            ' found by gf_retrieveMaxPeriod, rather than from the selected period. The quarterly
            ' subtitle uses the selected period's end date. The two branches use the PLReportTitle
            ' and PLReportQuarterly resource keys.
            If rdYearToPeriod.Name = "rdAnalysisYearly" Then
                sStoreProc = "Finproc_Rpt_BudgetCondensedYear"
                sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(FMergeBusiness.clsExtended.gf_retrieveMaxPeriod(FMergeBusiness.clsData.CurrentYear), "EndDate")), "dd MMM yyyy")
            Else
                sStoreProc = "Finproc_Rpt_BudgetCondensedQuarterly"
                sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If
            If sSelectString = "300" Then
                sSubTitle = sSubTitle & " - Actual Only"
            End If
            If sSelectString = "500" Then
                sSubTitle = sSubTitle & " - Budget Only"
            End If


            ' Eighteen parameters, without a report-type parameter; the choice of procedure
            ' carries the yearly or quarterly distinction instead.
            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProc, pReportParamGroupID, pReportParamParentId, pReportParamEntityCode _
                                                 , pReportParamFromPeriod, pReportParamLevel, pReportParamRemoveZero, pReportParamGroupOnly _
                                                 , pReportParamCashFlow, pReportParamShowAccount, pReportParamCustomize, pReportParamBudgetType, pReportParamBudgetGroupCode _
                                                 , pReportParamPriorYear, pReportParamPercentage, pReportParamPreviousData, pReportParamActualGroupCode, pReportParamActualEqualBudget, pReportParamCustomDetailTotalOnly)


            ' Always shown through ShowForm; sStrPeriod here is the entity or group caption set at
            ' the top.
            FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReports, sSubTitle, sName, sParaView, sStrPeriod, sSubTitle))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the .rdlc layout name for a view code and writes it into sEmbeddedReportName. For
    ''' "300" and "500" the layout is fixed whatever the check boxes say. For "100", the three boxes
    ''' pick one of six layouts. Any other code leaves the output untouched, which is why every
    ''' caller pre-sets it to an empty string. sView is only read.
    ''' </summary>
    Private Sub ps_BudgetEmbeddedReportName(ByRef sView As String, ByRef chkPriorYear As System.Windows.Forms.CheckBox, ByRef chkPercentage As System.Windows.Forms.CheckBox, ByRef chkPreviousM As System.Windows.Forms.CheckBox, ByRef sEmbeddedReportName As String)
        Select Case sView
            Case "100"
                ' All three unchecked gives the plain budget layout.
                If chkPriorYear.Checked = False And chkPercentage.Checked = False And chkPreviousM.Checked = False Then
                    sEmbeddedReportName = "Rpt_Budget.rdlc"
                ElseIf chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = False Or chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = True Then
                    sEmbeddedReportName = "Rpt_BudgetMix.rdlc"
                ElseIf chkPriorYear.Checked = True And chkPercentage.Checked = False And chkPreviousM.Checked = True Then
                    sEmbeddedReportName = "Rpt_BudgetPP.rdlc"
                ElseIf chkPriorYear.Checked = True And chkPercentage.Checked = True And chkPreviousM.Checked = True Then
                    sEmbeddedReportName = "Rpt_Budget_Advanced.rdlc"
                ElseIf chkPriorYear.Checked = False And chkPercentage.Checked = True And chkPreviousM.Checked = False Then
                    sEmbeddedReportName = "Rpt_Budget_Percent.rdlc"
                Else
                    sEmbeddedReportName = "Rpt_Budget_Single.rdlc"
                End If
            Case "300"
                sEmbeddedReportName = "Rpt_BudgetActualOnly.rdlc"
            Case "500"
                sEmbeddedReportName = "Rpt_BudgetOnly.rdlc"
        End Select
    End Sub
    ''' <summary>
    ''' Key variance graph through Finproc_Rpt_BudgetGraph with the fixed layout
    ''' Rpt_BudgetGraph.rdlc. It has no view lookup and none of the prior-year, percentage,
    ''' previous-month or detail-total options of the table reports. Instead it sends a filter
    ''' number, an include-other flag and a favourable flag, and it reads txtFilterOption and
    ''' chkFavourable directly.
    ''' </summary>
    Public Sub gf_ProcessGraphReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container _
                                       , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                       , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                       , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                       , ByRef chkRemoveZero As CheckBox _
                                       , ByRef chkIncludeOther As CheckBox _
                                       , ByRef chkShowDetail As CheckBox _
                                       , ByRef cboLevel As DrateTix.FMerge_LookUp _
                                       , ByRef rdYearToPeriod As RadioButton _
                                       , ByRef intCustomize As Integer _
                                       , ByRef cboAdjustemntGroup As DrateTix.FMerge_LookUp _
                                       , ByRef chkActualEqualBudget As CheckBox _
                                       , Optional ByVal intBudgetType As Integer = 0 _
                                       , Optional ByRef txtFilterOption As DrateTix.FMerge_NumberBox = Nothing _
                                       , Optional ByRef chkFavourable As CheckBox = Nothing)

        Dim dsReports As DataSet

        Dim pReportParamGroupID As SqlParameter
        Dim pReportParamParentId As SqlParameter
        Dim pReportParamEntityCode As SqlParameter
        Dim pReportParamFromPeriod As SqlParameter
        Dim pReportParamLevel As SqlParameter
        Dim pReportParamRemoveZero As SqlParameter
        Dim pReportParamGroupOnly As SqlParameter
        Dim pReportParamCashFlow As SqlParameter
        Dim pReportParamShowAccount As SqlParameter
        Dim pReportParamCustomize As SqlParameter
        Dim pReportParamBudgetType As SqlParameter
        Dim pReportParamBudgetGroupCode As SqlParameter
        Dim pReportParamReportType As SqlParameter

        Dim pReportParamFilterOption As SqlParameter
        Dim pReportParamIncludeOther As SqlParameter
        Dim pReportParamFavourable As SqlParameter

        Dim pReportParamActualGroupCode As SqlParameter
        Dim pReportParamActualEqualBudget As SqlParameter

        Dim sName As String
        Dim sStrPeriod As String
        Dim sSubTitle As String
        Dim sEmbeddedRptName As String

        Dim dsPeriod As DataSet
        Dim sSQL As String
        Dim pPeriodFiscalYear As SqlParameter
        Dim pPeriodQuarterCode As SqlParameter
        Dim pPeriodGroupCode As SqlParameter
        Try
            sSubTitle = ""
            pReportParamGroupID = New SqlParameter("@FinGroup", SqlDbType.Int)
            pReportParamParentId = New SqlParameter("@FinParent", SqlDbType.Int)
            pReportParamEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            pReportParamFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pReportParamLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pReportParamRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pReportParamGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pReportParamCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pReportParamShowAccount = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            pReportParamCustomize = New SqlParameter("@intCustomize", SqlDbType.Int)
            pReportParamBudgetType = New SqlParameter("@intBudgetType", SqlDbType.Int)
            pReportParamBudgetGroupCode = New SqlParameter("@intBudgetRptGrp", SqlDbType.Int)
            ' The report-type parameter is named @intBudgetReportType here, unlike @iReportType in
            ' gf_ProcessReport. The enum value is sent under this name.
            pReportParamReportType = New SqlParameter("@intBudgetReportType", SqlDbType.Int)

            pReportParamFilterOption = New SqlParameter("@intFilterOption", SqlDbType.Int)
            pReportParamIncludeOther = New SqlParameter("@bIncludeOther", SqlDbType.Bit)
            pReportParamFavourable = New SqlParameter("@bFavourable", SqlDbType.Bit)

            pReportParamActualGroupCode = New SqlParameter("@ActualGroupCode", SqlDbType.Int)
            pReportParamActualEqualBudget = New SqlParameter("@bActualEqualBudget", SqlDbType.Bit)

            ' The layout is fixed instead of being picked from a view code. It occupies the
            ' argument slot that sParaView fills in the other routines.
            sEmbeddedRptName = "Rpt_BudgetGraph.rdlc"
            sName = "DS_Temp_Rpt_QuanliyingSummary"
            pReportParamGroupID.Value = FMergeBusiness.clsData.GroupId
            pReportParamParentId.Value = Nothing
            ' Same entity/group split as the table reports, but the captions read Key Variance
            ' Analysis; they are later replaced by the resource-based subtitle.
            If cboGroup.Text("Fin_BudgetReportingCode") = "" Then
                pReportParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sSubTitle = "Entity Key Variance Analysis"
                pReportParamGroupOnly.Value = True
                sStrPeriod = cboEntity.Text
                pReportParamBudgetGroupCode.Value = 0
            Else
                sSubTitle = "Group Key Variance Analysis"
                pReportParamEntityCode.Value = Nothing
                pReportParamGroupOnly.Value = False
                sStrPeriod = cboGroup.Text
                pReportParamBudgetGroupCode.Value = cboGroup.Text("Fin_BudgetReportingCode")
            End If
            ' @intFilterOption receives whatever clsExtended.IsDBNumberNull returns for the number
            ' box's text.
            pReportParamFilterOption.Value = FMergeBusiness.clsExtended.IsDBNumberNull(txtFilterOption.Text)
            pReportParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pReportParamLevel.Value = cboLevel.Text("ParameterID")
            pReportParamRemoveZero.Value = chkRemoveZero.Checked
            pReportParamCashFlow.Value = False
            pReportParamShowAccount.Value = chkShowDetail.Checked
            pReportParamCustomize.Value = intCustomize
            pReportParamBudgetType.Value = intBudgetType
            pReportParamIncludeOther.Value = chkIncludeOther.Checked
            pReportParamFavourable.Value = chkFavourable.Checked
            ' The report type here depends on the Name alone, whatever the Checked state:
            ' rdYearToPeriod gives YRTOP, rdYearToQuarter gives YRTOQ, and any other name gives
            ' YTD. In gf_ProcessReport, Checked is tested first.
            If rdYearToPeriod.Name = "rdYearToPeriod" Then
                pReportParamReportType.Value = enmBudgetReportType.YRTOP
            ElseIf rdYearToPeriod.Name = "rdYearToQuarter" Then
                pReportParamReportType.Value = enmBudgetReportType.YRTOQ
            Else
                pReportParamReportType.Value = enmBudgetReportType.YTD
            End If
            If cboAdjustemntGroup.Text.Trim <> String.Empty Then
                pReportParamActualGroupCode.Value = cboAdjustemntGroup.Text("Fin_Entity_Main_Code")
            Else
                pReportParamActualGroupCode.Value = 0
            End If
            pReportParamActualEqualBudget.Value = chkActualEqualBudget.Checked

            ' The range and subtitle rules match gf_ProcessReport, but no Quarter/Monthly/YTD
            ' suffix or view suffix is added, so the subtitle is just the resource text and the
            ' date.
            If rdYearToPeriod.Checked = True Then
                sStrPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"

                If CStr(rdYearToPeriod.Name) = "rdYearToQuarter" Then
                    sSQL = "SELECT FiscalPeriod,M_Period.EndDate" & _
                            " FROM M_Period WITH (NOLOCK)" & _
                            " INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code" & _
                            " WHERE M_Year.FiscalYear=@FiscalYear" & _
                            " AND M_Period.Fin_Quater_Code= @QuarterCode" & _
                            " AND M_Period.GroupCode=@GroupCode" & _
                            " ORDER BY FiscalPeriod DESC "

                    pPeriodFiscalYear = New SqlParameter("@FiscalYear", SqlDbType.NVarChar)
                    pPeriodQuarterCode = New SqlParameter("@QuarterCode", SqlDbType.NVarChar)
                    pPeriodGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                    pPeriodFiscalYear.Value = FMergeBusiness.clsData.CurrentYear
                    pPeriodQuarterCode.Value = cboFromPeriod.Text
                    pPeriodGroupCode.Value = FMergeBusiness.clsData.GroupId

                    ' On the quarter path the periods are looked up from the quarter code exactly
                    ' as in gf_ProcessReport, with a descending order so row 0 is the quarter's
                    ' last period.
                    dsPeriod = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, pPeriodFiscalYear, pPeriodQuarterCode, pPeriodGroupCode)

                    If dsPeriod.Tables(0).Rows.Count > 0 Then
                        sStrPeriod = " BETWEEN '" & dsPeriod.Tables(0).Rows(dsPeriod.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                                   " AND '" & dsPeriod.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If

                    ' The quarter's closing date comes from row 0, the latest period in the
                    ' descending list.
                    sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsPeriod.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                End If
                ' The opposite test to the one above, so exactly one of the two subtitle blocks
                ' runs when the button is checked.
                If CStr(rdYearToPeriod.Name) <> "rdYearToQuarter" Then
                    sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                End If
            Else
                sSubTitle = FMergeBusiness.clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pReportParamFromPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If

            ' Eighteen parameters in the graph's own set: the report type, filter, include-other
            ' and favourable values replace the prior-year, percentage, previous-month and
            ' detail-total flags.
            dsReports = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BudgetGraph", pReportParamGroupID, pReportParamParentId, pReportParamEntityCode _
                                                , pReportParamFromPeriod, pReportParamLevel, pReportParamRemoveZero, pReportParamGroupOnly _
                                                , pReportParamCashFlow, pReportParamShowAccount, pReportParamCustomize, pReportParamBudgetType, pReportParamBudgetGroupCode _
                                                , pReportParamReportType, pReportParamFilterOption, pReportParamIncludeOther, pReportParamFavourable, pReportParamActualGroupCode, pReportParamActualEqualBudget)


            ' The fixed graph layout name is passed where the other routines pass sParaView.
            ' sStrPeriod is a BETWEEN range when the button is checked, and the entity or group
            ' caption otherwise.
            FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReports, sSubTitle, sName, sEmbeddedRptName, sStrPeriod, sSubTitle))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
End Class
