' Drives the income-statement key financial data report: it fills the selection lookups and the
' report-format grid, checks the selections, turns them into stored-procedure parameters and
' renders the returned dataset with one RDLC layout and dataset name. gf_Validate writes the
' ticked grid item's code into intCustomize, and each process method sends that value as
' @intCustomize, so validation has to run before processing. The four process methods build the
' same nine core parameters and get their titles from ps_ProcessReportDetail. They differ in which
' stored procedure they call, whether they send a report-type flag, and how the period caption's
' end date is found.
Imports FMergeBusiness
Imports System.Windows.Forms
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.DBNull
Imports System.Math
Imports System.Text
Imports Microsoft.VisualBasic
Imports DrateTix
Imports MelbeTor
Imports Microsoft.Reporting.WinForms
Imports System.Text.RegularExpressions

''' <summary>
''' Builds the income-statement key financial data report. Each process method sets the titles,
''' fills the same core parameters from the selection controls, runs one stored procedure and shows
''' the result. Their Catch blocks pass any failure to the error handler, so the run ends with no
''' report.
''' </summary>
Public Class clsRptKeyFinancialData_IS
    Inherits clsData
    'Define variable
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Looks up a period's EndDate by period code. Most period captions take that date and format
    ''' it as dd MMM yyyy after a localized prefix from clsError.resourcesError.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    'Property
    Public pgTransactionYearType As String
#Region "IData Function"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region
#Region "Public Function"
    ''' <summary>
    ''' Points each lookup at its table within the current group and sets which column the lookup
    ''' returns as its value. The process methods later read other columns of the same lookups by
    ''' name, such as Fin_BI_ReportingCode and Fin_Entity_Main_Code.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            'Get year type
            pgTransactionYearType = clsData.TransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK)"
                ' Only reporting groups of the logged-in group are listed. The hidden
                ' Fin_BI_ReportingCode column is what ps_ProcessReportDetail tests to choose
                ' between the consolidated and single-entity titles.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            ' The period lookup is filled by clsExtended. The process methods read its
            ' Fin_Period_Code column and send it as @FinToPeriod.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            'Display year type
            lblFromPeriod.Text = pgTransactionYearType
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Level'"
                ' Level rows come from M_SystemParameter with ParameterType 'Level'. ParameterID
                ' is the returned value, and every process method sends it as @intLevel.
                .ReturnValue = "ParameterID"
            End With
            cboLevel.ReturnID(4, "ParameterID")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Binds the key financial items of one report type to the grid and appends a Select checkbox
    ''' column. The user ticks exactly one row there, and gf_Validate reads that row later.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As FMerge_DataGridViewEntry, ByRef sType As String) As Boolean
        Try
            'Declare variable
            Dim objDS As New DataSet
            Dim dgCheckbox As New DataGridViewCheckBoxColumn
            Dim sSQl As String
            With dgCheckbox
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            ' Single quotes in sType are doubled, so a quote inside the type stays part of the
            ' string literal in the WHERE clause.
            sSQl = "SELECT Fin_BI_KeyFinancial_Item_Code, Code, Description, BI_KeyFinan_Rpt_Type " & _
                    "FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND BI_KeyFinan_Rpt_Type = '" & Replace(sType, "'", "''") & "' " & _
                    "ORDER BY Code"
            objDS = clsConnection.gf_ExecuteDataset(sSQl)

            'Gan gia tri vao object
            With dgObject
                .DataSource = objDS.Tables(0)
                ' The item code column is hidden but kept in the grid, because gf_Validate reads
                ' Fin_BI_KeyFinancial_Item_Code from the ticked row to set intCustomize.
                .Columns("Fin_BI_KeyFinancial_Item_Code").Visible = False
                .Columns("BI_KeyFinan_Rpt_Type").Visible = False
                .Columns("Code").HeaderText = "Code"
                .Columns("Code").ReadOnly = True
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True
                ' The checkbox is added after DataSource is set, so it is an unbound column with
                ' no counterpart in the DataTable. Its values live only in the grid cells.
                .Columns.Add(dgCheckbox)
                .Columns("Select").Width = 70
                ' Ticking the first row by default lets an untouched grid pass the rule in
                ' gf_Validate that exactly one row is selected.
                If .RowCount > 0 Then
                    .Rows(0).Cells("Select").Value = True
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when period and level are chosen, at least one of group or entity is
    ''' chosen, and, if a grid is passed, exactly one row is ticked. Each failed check puts an error
    ''' mark on the offending control or cell and returns False at once. Later checks are then not
    ''' run.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry, ByRef intCustomize As Integer) As Boolean
        Try
            ' Old error marks from an earlier run are cleared first, so only the current failures
            ' show.
            ErrorProvider.Clear()
            Dim intCount As Integer
            gf_Validate = True
            'Validate Header Level
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Group and entity are alternatives: the check fails only when both are empty. When
            ' both are filled, ps_ProcessReportDetail gives the group precedence.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Return False
                End If
            End If
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Gf_Validate = False
                Exit Function
            End If

            'Validate Report list
            If Not (dgReportList Is Nothing) Then
                Dim intRow As Integer
                intCount = 0
                For intRow = 0 To dgReportList.RowCount - 1 Step 1
                    ' A checkbox cell that was never set holds Nothing, which converts to False,
                    ' so only ticked rows are counted.
                    If dgReportList.Rows(intRow).Cells("Select").Value Then
                        intCount = intCount + 1
                        ' intCustomize is overwritten for each ticked row, so the last ticked row
                        ' wins. For example, with rows 0 and 2 ticked, intCount ends at 2 and
                        ' intCustomize holds row 2's code, even though the function then returns
                        ' False.
                        intCustomize = dgReportList.Rows(intRow).Cells("Fin_BI_KeyFinancial_Item_Code").Value
                    End If
                    ' Clears each row's Description error text, so the list-level error below can
                    ' be the only one left on the grid.
                    dgReportList.Rows(intRow).Cells("Description").ErrorText = ""
                Next intRow
                With dgReportList
                    If .Rows.Count > 0 Then
                        ' Zero ticks and more than one tick fail the same way. The message always
                        ' goes on row 0's Description cell, whichever rows are ticked.
                        If (intCount > 1) Or (intCount = 0) Then
                            .Rows(0).Cells("Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                            Gf_Validate = False
                            Exit Function
                        End If
                    Else
                        ' An empty grid means no report format exists for the type, so the whole
                        ' grid is marked instead of a row.
                        ErrorProvider.SetError(dgReportList, clsError.resourcesError.GetString("NoRptFormat"))
                        Gf_Validate = False
                        Exit Function
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any exception during the checks, such as a missing column name, makes validation
            ' fail quietly. It does not go through gclsError.
            Gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Runs a caller-named multi-period stored procedure with the nine core parameters. The caption
    ''' is always a yearly one ending at the selected period.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef intCustomize As Integer, ByRef StrSP As String, Optional ByVal rptViewer As ReportViewer = Nothing)
        Dim strTransactionType As String = ""
        Try
            'Declare variable
            Dim objDS As DataSet
            'Declare Parameter
            '@FinGroup Int
            '@FinEntity Int
            Dim sqlParaGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParaRPCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim sqlParaEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            ' The single period chosen by the user is sent as @FinToPeriod, so it acts as the end
            ' of the range the procedure covers.
            Dim sqlFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlpraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlpraCashFow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim sqlpraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlpraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sReportName As String
            Dim Datasetname As String
            Dim strGroupName As String = ""
            Dim strPeriod As String = ""

            sReportName = "Rpt_BI_KeyFinancialData_IS.rdlc"
            Datasetname = "DS_Temp_Rpt_QuanliyingSummary"

            ' Arguments bind by position. This caller's strGroupName therefore receives the
            ' statement title, and strTransactionType receives the group or entity description;
            ' both are later passed on to gf_ExecuteReport.
            ps_ProcessReportDetail(cboGroup, cboEntity, strGroupName, strTransactionType)

            sqlParaGroup.Value = clsData.GroupId
            sqlParaRPCode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            sqlParaEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))

            sqlFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            sqlLevel.Value = cboLevel.Text("ParameterID")

            sqlpraRemoveZero.Value = chkRemoveZero.Checked
            ' @CashFlow is always False here, as in every process method of this class.
            sqlpraCashFow.Value = False
            sqlpraShowAcc.Value = chkShowDetail.Checked
            sqlpraCustomize.Value = intCustomize

            'Display report range from-to
            'Description: Display report range
            If StrSP = "Finproc_Rpt_BI_KeyFinancialData_ISMultiplePeriodByMonthly" Then
                strGroupName += " (Multi-period Monthly)"
            Else
                strGroupName += " (Multi-period YTD)"
            End If
            ' If the period record has no EndDate that CDate can convert, the exception goes to
            ' the Catch and no report is shown.
            strPeriod = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlFromPeriod.Value, "EndDate")), "dd MMM yyyy")

            objDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, StrSP, _
                            sqlParaGroup, sqlParaRPCode, sqlParaEntity, sqlFromPeriod, sqlLevel, _
                            sqlpraRemoveZero, sqlpraCashFow, sqlpraShowAcc, sqlpraCustomize)

            ' Without a viewer, the report is built in Rpt_Container and opened through
            ' clsData.ShowForm. With a viewer, it is rendered into that viewer and no form is
            ' opened.
            If rptViewer Is Nothing Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Process report when click Mutiple Quarter
    ''' Mutiple Quarter mode will be rendered in report
    ''' </summary>
    ''' <param name="Rpt_Container">Instance of report container</param>
    ''' <param name="cboFromPeriod">Combobox period</param>
    ''' <param name="cboGroup">Combobox group report</param>
    ''' <param name="cboEntity">Combobox entity report</param>
    ''' <param name="chkRemoveZero">Check box remove zero</param>
    ''' <param name="chkShowDetail">Check box show detail</param>
    ''' <param name="cboLevel">Combobox Level</param>
    ''' <param name="intCustomize">Integer intCustomize</param>
    ''' <param name="rptViewer">ReportViewer</param>
    ''' <remarks></remarks>
    Public Sub gf_ProcessReportMutipleQuarter(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef intCustomize As Integer, Optional ByVal rptViewer As ReportViewer = Nothing)
        Dim strTransactionType As String = ""
        Try
            'Declare variable
            Dim objDS As DataSet
            'Declare Parameter
            '@FinGroup Int
            '@FinEntity Int
            Dim sqlParaGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParaRPCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim sqlParaEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlpraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlpraCashFow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim sqlpraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlpraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sReportName As String
            Dim Datasetname As String
            Dim strGroupName As String = ""
            Dim strPeriod As String = ""

            sReportName = "Rpt_BI_KeyFinancialData_IS.rdlc"
            Datasetname = "DS_Temp_Rpt_QuanliyingSummary"

            ps_ProcessReportDetail(cboGroup, cboEntity, strGroupName, strTransactionType)

            sqlParaGroup.Value = clsData.GroupId
            sqlParaRPCode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            sqlParaEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))

            sqlFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            sqlLevel.Value = cboLevel.Text("ParameterID")

            sqlpraRemoveZero.Value = chkRemoveZero.Checked
            sqlpraCashFow.Value = False
            sqlpraShowAcc.Value = chkShowDetail.Checked
            sqlpraCustomize.Value = intCustomize

            'Display report range from-to
            'Description: Display report range
            strPeriod = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlFromPeriod.Value, "EndDate")), "dd MMM yyyy")
            ' The suffix is appended after ps_ProcessReportDetail has set the title, so it follows
            ' the consolidated or single-entity wording.
            strGroupName = strGroupName & " (Multi-period Quarterly)"

            ' Unlike the multi-period method, the procedure name is fixed here, and the caption
            ' always uses the yearly prefix with the selected period's end date.
            objDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BI_KeyFinancialData_ISMultipleQuarterly", _
                            sqlParaGroup, sqlParaRPCode, sqlParaEntity, sqlFromPeriod, sqlLevel, _
                            sqlpraRemoveZero, sqlpraCashFow, sqlpraShowAcc, sqlpraCustomize)
            'Hien thi bao cao'
            If rptViewer Is Nothing Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer, Optional ByVal rptViewer As ReportViewer = Nothing)
        Dim strTransactionType As String = ""
        Try
            'Declare variable
            Dim objDS As DataSet
            'Declare Parameter
            '@FinGroup Int
            '@FinEntity Int
            Dim sqlParaGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParaRPCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim sqlParaEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlpraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlpraCashFow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim sqlpraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlpraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            ' Only this method sends @iReportType, and it sends it to
            ' Finproc_Rpt_BI_KeyFinancialData_IS: 0 for monthly, 1 for quarterly, 2 for yearly.
            Dim sqliReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim sReportName As String
            Dim Datasetname As String
            Dim strGroupName As String = ""
            Dim strPeriod As String = ""
            Dim strInclud As String
            Dim objDS_Temp As DataSet
            Dim sSQLtmp As String


            sReportName = "Rpt_BI_KeyFinancialData_IS.rdlc"
            Datasetname = "DS_Temp_Rpt_QuanliyingSummary"

            ps_ProcessReportDetail(cboGroup, cboEntity, strGroupName, strTransactionType)

            sqlParaGroup.Value = clsData.GroupId
            sqlParaRPCode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            sqlParaEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))

            sqlFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            sqlLevel.Value = cboLevel.Text("ParameterID")

            sqlpraRemoveZero.Value = chkRemoveZero.Checked
            sqlpraCashFow.Value = False
            sqlpraShowAcc.Value = chkShowDetail.Checked
            sqlpraCustomize.Value = intCustomize

            'Display report range from-to
            'Description: Display report range
            If rdYearToPeriod.Checked = True Then
                strInclud = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'" 'individual period
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    ' In the quarter case, the lookup's display text is compared with
                    ' Fin_Quater_Code. The query lists the current fiscal year's periods in that
                    ' quarter, latest first, so the last row is the quarter's first period and row
                    ' 0 its last.
                    sSQLtmp = " SELECT FiscalPeriod,M_Period.EndDate" & _
                                " FROM M_Period WITH (NOLOCK)" & _
                                " INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                                " WHERE M_Year.FiscalYear='" & Replace(clsData.CurrentYear, "'", "''") & "' " & _
                                " AND M_Period.Fin_Quater_Code= '" & Replace(cboFromPeriod.Text, "'", "''") & "'" & _
                                " AND M_Period.GroupCode=" & clsData.GroupId & _
                                " ORDER BY FiscalPeriod DESC "
                    objDS_Temp = clsConnection.gf_ExecuteDataset(sSQLtmp)
                    If objDS_Temp.Tables(0).Rows.Count > 0 Then
                        strInclud = " BETWEEN '" & objDS_Temp.Tables(0).Rows(objDS_Temp.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                                    " AND '" & objDS_Temp.Tables(0).Rows(0)("FiscalPeriod") & "'"
                    End If
                    ' The quarterly caption uses the end date of row 0, the latest period in the
                    ' quarter. If the query returns no rows, Rows(0) throws and the Catch reports
                    ' the error and ends the run without showing a report.
                    strPeriod = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(objDS_Temp.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                    ' The three assignments of sqliReportType sit in branches that cannot overlap:
                    ' the two Name tests are opposites inside the checked branch, and the Else
                    ' covers the unchecked case.
                    sqliReportType.Value = 1
                End If
                ' A checked radio with any other Name is treated as the monthly view, and its
                ' caption uses the selected period's own end date.
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    strPeriod = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                    sqliReportType.Value = 0
                End If
            Else
                ' For the yearly view, the caption still ends at the selected period's end date,
                ' with the yearly prefix.
                strPeriod = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                sqliReportType.Value = 2
            End If
            ' Ten parameters are sent here, one more than the other process methods pass, the
            ' extra being sqliReportType.
            objDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_BI_KeyFinancialData_IS", _
                            sqlParaGroup, sqlParaRPCode, sqlParaEntity, sqlFromPeriod, sqlLevel, _
                            sqlpraRemoveZero, sqlpraCashFow, sqlpraShowAcc, sqlpraCustomize, sqliReportType)

            'Hien thi bao cao'
            If rptViewer Is Nothing Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between the condensed yearly and condensed quarterly procedures. It takes no viewer
    ''' argument, so the result is always opened in a form through clsData.ShowForm.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer)
        Try
            'Declare variable
            Dim objDS As DataSet
            'Declare Parameter
            '@FinGroup Int
            '@FinEntity Int
            Dim sqlParaGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParaRPCode As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim sqlParaEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim sqlpraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlpraCashFow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim sqlpraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim sqlpraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim sReportName As String
            Dim Datasetname As String
            Dim strGroupName As String = ""
            Dim strTransactionType As String = ""
            Dim strPeriod As String

            Dim strSP As String

            sReportName = "Rpt_BI_KeyFinancialData_IS.rdlc"
            Datasetname = "DS_Temp_Rpt_QuanliyingSummary"

            ps_ProcessReportDetail(cboGroup, cboEntity, strGroupName, strTransactionType)

            sqlParaGroup.Value = clsData.GroupId
            sqlParaRPCode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            sqlParaEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))

            sqlFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")

            sqlLevel.Value = cboLevel.Text("ParameterID")

            sqlpraRemoveZero.Value = chkRemoveZero.Checked
            sqlpraCashFow.Value = False
            sqlpraShowAcc.Value = chkShowDetail.Checked
            sqlpraCustomize.Value = intCustomize

            ' Both branches send the selected period as @FinToPeriod. Only the procedure name and
            ' the caption change.
            If rdYearToPeriod.Checked Then
                strSP = "Finproc_Rpt_BI_KeyFinancialData_ISCondensedYear"
                ' The yearly caption ends at the last period of the current year, found by
                ' clsExtended.gf_retrieveMaxPeriod, not at the selected period.
                strPeriod = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMM yyyy")
            Else
                strSP = "Finproc_Rpt_BI_KeyFinancialData_ISCondensedQuarterly"
                strPeriod = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sqlFromPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If

            objDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSP, _
                            sqlParaGroup, sqlParaRPCode, sqlParaEntity, sqlFromPeriod, sqlLevel, _
                            sqlpraRemoveZero, sqlpraCashFow, sqlpraShowAcc, sqlpraCustomize)

            'Hien thi bao cao'
            clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDS, strGroupName, Datasetname, sReportName, strTransactionType, strPeriod))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the statement title and the name shown with it from the group and entity lookups. The
    ''' results come back through the ByRef parameters in the order the caller passes them.
    ''' </summary>
    Private Sub ps_ProcessReportDetail(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sReportName As String, ByRef strGroupName As String)
        ' An empty reporting code means no group was chosen. The report is then titled for the
        ' single entity and carries the entity's text; otherwise it gets the consolidated title
        ' and the group's text.
        If cboGroup.Text("Fin_BI_ReportingCode") = "" Then
            sReportName = "Statement of Key Financial Data Profit or Loss"
            strGroupName = cboEntity.Text
        Else
            sReportName = "Consolidated Statement of Key Financial Data Profit or Loss"
            strGroupName = cboGroup.Text
        End If
    End Sub
#End Region
End Class
