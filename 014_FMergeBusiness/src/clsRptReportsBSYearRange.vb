' Sets up the lookup pickers for a balance sheet report over a range of fiscal years, checks the
' user's choices and runs the report. pgTransactionYearType and sFirstYearCode are filled by the
' large gf_IntializeForm overload, and the other methods read both, so that overload has to run
' first. gf_IntializeReportingPeriod and gf_IntializeReportingPeriodCurrentYr then fill the period
' or quarter pickers from the chosen years. gf_Validate checks the pickers before
' gf_ProcessReportYearRange turns them into stored procedure parameters and passes the resulting
' dataset to the report viewer. Each picker is configured through its connection, query, where
' clause, order and return column, and a selected row's values are read back by column name
' through Text(column).
Imports MelbeTor

''' <summary>
''' The clsData overrides below have no bodies, so they return their type's default value. The real
''' work is in the overloads and methods that take the form's controls.
''' </summary>
Public Class clsRptReportsBSYearRange
    Inherits clsData

    Dim gclsReport As New clsReportView
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Copied from gTransactionYearType at initialisation. "Year" switches off the period
    ''' parameters, "Period" uses the FiscalPeriod column, and any other value uses Fin_Quater_Code.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Fin_Year_Code of the group's year with the earliest StartDate. It stays "0" when no year row
    ''' is found. It is the From year fallback during initialisation and the year that triggers the
    ''' extra latest-period check in gf_Validate.
    ''' </summary>
    Dim sFirstYearCode As String = "0"

    ''' <summary>
    ''' An empty function body returns False here and Nothing for gf_RetrieveRecord, because Visual
    ''' Basic returns the type's default value.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Configures the group, entity, level and year pickers and sets the period labels. It
    ''' preselects a From year about four years before the current year and a To year equal to
    ''' gCurrentYear. No return value is assigned, so callers always get False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                     ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                     ByRef lblReportingPeriod As System.Windows.Forms.Label, ByRef lblReportingPeriodLatestYr As System.Windows.Forms.Label) As Boolean
        Try
            'Take the transaction year type
            pgTransactionYearType = gTransactionYearType

            Dim sSQL As String
            Dim objDataset As New DataSet
            Dim staring As String

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The group list joins M_Entity_Main to M_Entity_Details and keeps only rows
                ' flagged IsGroup for the current company. The entity list below takes every
                ' M_Entity_Main row of that company with no IsGroup filter.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                            " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                            " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' With any type other than "Year" the labels name that type. For example, "Quarter"
            ' gives "Reporting Quarter" and "Reporting Quarter for The Latest Year".
            If pgTransactionYearType <> "Year" Then
                lblReportingPeriod.Text = "Reporting " & pgTransactionYearType
                lblReportingPeriodLatestYr.Text = "Reporting " & pgTransactionYearType & " for The Latest Year"
            Else
                lblReportingPeriod.Text = "Reporting Period"
                lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
            End If

            ' The level picker has no OrderBy set. It returns ParameterID, which
            ' gf_ProcessReportYearRange sends as @intLevel.
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter"
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With
            pclsEntity.DefaultGroup(cboGroup)

            ' Sets the level picker's text to "4" as the starting choice. Later code reads the
            ' selected row's ParameterID column, not this text.
            cboLevel.Text = CStr(4)

            ' Picks the year whose StartDate equals the group's minimum StartDate. If several
            ' years share that date, the first row returned is used.
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                   "' AND       StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
                   "                    WHERE GroupCode = '" & gCompanyCode & "')"
            objDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With objDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If .Rows.Count > 0 Then
                            sFirstYearCode = CStr(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With

            ' The From picker needs its year query before ReturnID below can select a row in it.
            gf_IntializeForm(cboFromYear)

            staring = gCurrentYear
            ' Doubles any single quote so gCurrentYear can sit inside the quoted SQL literals
            ' below.
            staring = staring.Replace("'", "''")
            ' Finds the year whose StartDate to EndDate span contains the current year's start
            ' date moved back four years. The CHAR style 106 round trip drops the time part, so
            ' the comparison is by day. For example, a current year starting in year N selects the
            ' year that covers the same day in N-4, making the default range five years long.
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                   "' AND       " & _
                   "(SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK)" & _
                   "        WHERE GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & staring & "') >= " & _
                   "      CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                   "      (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK)" & _
                   "        WHERE GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & staring & "') <= " & _
                   "      CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))"
            objDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With objDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If .Rows.Count > 0 Then
                            ' If no year covers that earlier date, for instance when fewer than
                            ' five years exist, the earliest year is selected instead.
                            cboFromYear.ReturnID(CStr(.Rows(0).Item("Fin_Year_Code")), "Fin_Year_Code")
                        Else
                            cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                        End If
                    End With
                Else
                    cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                End If
            End With

            ' The To picker is selected by its FiscalYear column, matched against gCurrentYear.
            ' The From picker above is selected by Fin_Year_Code.
            gf_IntializeForm(cboToYear)
            cboToYear.ReturnID(gCurrentYear, "FiscalYear")

        Catch ex As Exception
            ' Any failure during setup goes to the shared error handler. The pickers may be left
            ' partly configured.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists the company's years in StartDate order and displays FiscalYear. Fin_Year_Code and
    ''' StartDate are also selected because gf_Validate and the report read them back. Any exception
    ''' is caught and not reported.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboObjYear As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboObjYear
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY StartDate "
                .ReturnValue = "FiscalYear"
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Fills the reporting period picker with each distinct period or quarter found in the years
    ''' between the From and To pickers. It then selects the highest one. It depends on
    ''' pgTransactionYearType having been set earlier.
    ''' </summary>
    Public Function gf_IntializeReportingPeriod(ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                ByRef cboReportingPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim currentPeriod As String = ""
            Dim objDataset As New DataSet
            Dim conditionString As String

            ' Cleared before rebinding. currentPeriod stays empty when the lookup below returns no
            ' row.
            cboReportingPeriod.Text = ""

            ' Both orderings are accepted, so the codes between From and To match even when From's
            ' code is the larger one. The comparison is on Fin_Year_Code as text, the way the
            ' quoted values are written.
            conditionString = "WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                              "      ((Fin_Year_Code >= '" & cboFromYear.Text("Fin_Year_Code") & "' AND " & _
                              "        Fin_Year_Code <= '" & cboToYear.Text("Fin_Year_Code") & "') OR " & _
                              "       (Fin_Year_Code <= '" & cboFromYear.Text("Fin_Year_Code") & "' AND " & _
                              "        Fin_Year_Code >= '" & cboToYear.Text("Fin_Year_Code") & "'))"
            If pgTransactionYearType = "Period" Then
                With cboReportingPeriod
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                    .WhereClause = conditionString
                    ' The GROUP BY goes in OrderBy so it lands after the where clause, leaving one
                    ' row per period. The INT cast gives numeric order, so 2 sorts before 10.
                    .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With
                ' The same filter with DESC and TOP 1 returns the highest period across the range.
                ' For example, years holding periods 1 to 12 give 12.
                sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & conditionString & _
                       " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                objDataset = clsConnection.gf_ExecuteDataset(sSQL)
                With objDataset
                    If .Tables.Count > 0 Then
                        With .Tables.Item(0)
                            If .Rows.Count > 0 Then
                                currentPeriod = CStr(.Rows(0).Item(0))
                            End If
                        End With
                    End If
                End With
                ' If no period was found, an empty code is passed to ReturnID.
                cboReportingPeriod.ReturnID(currentPeriod, "FiscalPeriod")
            Else
                ' Every type other than "Period", "Year" included, uses the quarter column here.
                With cboReportingPeriod
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                    .WhereClause = conditionString
                    .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                    .ReturnValue = "Fin_Quater_Code"
                End With
                sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & conditionString & _
                       " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                objDataset = clsConnection.gf_ExecuteDataset(sSQL)
                With objDataset
                    If .Tables.Count > 0 Then
                        With .Tables.Item(0)
                            If .Rows.Count > 0 Then
                                currentPeriod = CStr(.Rows(0).Item(0))
                            End If
                        End With
                    End If
                End With
                cboReportingPeriod.ReturnID(currentPeriod, "Fin_Quater_Code")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the latest-year picker with the periods or quarters of the To year only. It first
    ''' tries to select the global current period or quarter, and falls back to the highest one in
    ''' that year.
    ''' </summary>
    Public Function gf_IntializeReportingPeriodCurrentYr(ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                        ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim currentPeriod As String = ""
            Dim objDataset As New DataSet
            Dim conditionString As String

            cboReportingPeriodLatestYr.Text = ""

            ' Only the To year's code is used, so this picker never spans the range chosen in the
            ' From picker.
            conditionString = "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Year_Code = '" & cboToYear.Text("Fin_Year_Code") & "'"
            If pgTransactionYearType = "Period" Then
                With cboReportingPeriodLatestYr
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                    .WhereClause = conditionString
                    .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With
                ' If gCurrentPeriod does not exist in the To year, the picker keeps the empty text
                ' set above. That triggers the fallback query.
                cboReportingPeriodLatestYr.ReturnID(gCurrentPeriod, "FiscalPeriod")
                If cboReportingPeriodLatestYr.Text = "" Then
                    ' Same highest-period query as in gf_IntializeReportingPeriod, limited to the
                    ' To year.
                    sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & conditionString & _
                           " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                    objDataset = clsConnection.gf_ExecuteDataset(sSQL)
                    With objDataset
                        If .Tables.Count > 0 Then
                            With .Tables.Item(0)
                                If .Rows.Count > 0 Then
                                    currentPeriod = CStr(.Rows(0).Item(0))
                                End If
                            End With
                        End If
                    End With
                    cboReportingPeriodLatestYr.ReturnID(currentPeriod, "FiscalPeriod")
                End If
            Else
                With cboReportingPeriodLatestYr
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                    .WhereClause = conditionString
                    .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                    .ReturnValue = "Fin_Quater_Code"
                End With
                ' Quarter variant of the same steps. It tries gCurrentQuarter first, then the To
                ' year's highest Fin_Quater_Code.
                cboReportingPeriodLatestYr.ReturnID(gCurrentQuarter, "Fin_Quater_Code")
                If cboReportingPeriodLatestYr.Text = "" Then
                    sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & conditionString & _
                           " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                    objDataset = clsConnection.gf_ExecuteDataset(sSQL)
                    With objDataset
                        If .Tables.Count > 0 Then
                            With .Tables.Item(0)
                                If .Rows.Count > 0 Then
                                    currentPeriod = CStr(.Rows(0).Item(0))
                                End If
                            End With
                        End If
                    End With
                    cboReportingPeriodLatestYr.ReturnID(currentPeriod, "Fin_Quater_Code")
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the stored procedure parameters from the pickers and shows the report. If any step
    ''' throws, no report is shown and the error is reported.
    ''' </summary>
    Public Sub gf_ProcessReportYearRange(ByRef MdiMain As System.Windows.Forms.Form, _
                                         ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                         ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                         ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, _
                                         ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef intCustomize As Integer, _
                                         ByRef chkYearLeft As System.Windows.Forms.CheckBox, _
                                         ByRef chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox)
        Try

            ' The Int parameters receive picker text such as "12". ADO.NET converts the text when
            ' the command runs, so text that is not numeric fails at execution and ends in the
            ' Catch.
            Dim setting As New System.Data.SqlClient.SqlParameter("@FinGroup", Data.SqlDbType.Int)
            Dim FFromYear As New System.Data.SqlClient.SqlParameter("@FinFromYearCode", Data.SqlDbType.Int)
            Dim FToYear As New System.Data.SqlClient.SqlParameter("@FinToYearCode", Data.SqlDbType.Int)
            Dim repPeriod As New System.Data.SqlClient.SqlParameter("@ReportingPeriod", Data.SqlDbType.Int)
            Dim repPeriodLastYr As New System.Data.SqlClient.SqlParameter("@ReportingPeriodLatestYr", Data.SqlDbType.Int)
            Dim parent As New System.Data.SqlClient.SqlParameter("@FinParent", Data.SqlDbType.Int)
            Dim Entity As New System.Data.SqlClient.SqlParameter("@FinEntity", Data.SqlDbType.Int)
            Dim Level As New System.Data.SqlClient.SqlParameter("@intLevel", Data.SqlDbType.Int)

            Dim Remove_Zero As New System.Data.SqlClient.SqlParameter("@bRemoveZero", Data.SqlDbType.Bit)
            Dim GroupOnly As New System.Data.SqlClient.SqlParameter("@bGroupOnly", Data.SqlDbType.Bit)
            Dim ShowAccount As New System.Data.SqlClient.SqlParameter("@ShowAcc", Data.SqlDbType.Bit)
            Dim ProofOf_MI As New System.Data.SqlClient.SqlParameter("@ProofOfMI", Data.SqlDbType.Bit)
            Dim CustomizeNo As New System.Data.SqlClient.SqlParameter("@intCustomize", Data.SqlDbType.Int)
            Dim latestYrLeft As New System.Data.SqlClient.SqlParameter("@LatestYrLeft", Data.SqlDbType.Bit)
            Dim CustomDetailTotalOnly As New System.Data.SqlClient.SqlParameter("@CustomDetailTotalOnly", Data.SqlDbType.Bit)

            Dim ReportUrl As String
            Dim RptFileName As String
            Dim ReportTitle As String
            Dim sEntityName As String
            Dim strHeaderTitle As String
            Dim sStoreProcName As String

            Dim objDataset As DataSet

            ' The report definition file and dataset name are handed to gf_ExecuteReport, which
            ' builds the viewer from them.
            ReportUrl = "Rpt_BalanceSheet.rdlc"
            RptFileName = "DS_Temp_Rpt_QuanliyingSummary"

            'Assign value
            setting.Value = gCompanyCode
            ' @FinParent is given no value on every call.
            parent.Value = Nothing
            ' With no group selected, the report covers the single chosen entity with @bGroupOnly
            ' True and the plain title. Otherwise it uses the group's code, @bGroupOnly False and
            ' the consolidated title. The chosen name also goes to the report as the entity
            ' caption.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                ReportTitle = "Statement of Financial Position"
                Entity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                GroupOnly.Value = True
                sEntityName = cboEntity.Text
            Else
                ReportTitle = "Consolidated Statement of Financial Position"
                Entity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                GroupOnly.Value = False
                sEntityName = cboGroup.Text
            End If
            FFromYear.Value = cboFromYear.Text("Fin_Year_Code")
            FToYear.Value = cboToYear.Text("Fin_Year_Code")
            ' For the "Year" type both period parameters are sent as 0. Otherwise they take the
            ' pickers' displayed text, which is the period or quarter value itself.
            If pgTransactionYearType <> "Year" Then
                repPeriod.Value = cboReportingPeriod.Text
                repPeriodLastYr.Value = cboReportingPeriodLatestYr.Text
            Else
                repPeriod.Value = 0
                repPeriodLastYr.Value = 0
            End If
            Level.Value = cboLevel.Text("ParameterID")
            Remove_Zero.Value = chkRemoveZero.Checked
            ' @ProofOfMI is always False from this screen.
            ProofOf_MI.Value = False
            ShowAccount.Value = chkShowDetail.Checked
            CustomizeNo.Value = intCustomize
            latestYrLeft.Value = chkYearLeft.Checked
            CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked
            'End 

            sStoreProcName = "Finproc_Rpt_BalanceSheetYearRange"
            strHeaderTitle = ""
            ' The dataset from the procedure goes straight to the report. strHeaderTitle stays
            ' empty, so no extra header text is added.
            objDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcName, setting, parent, Entity, FFromYear, FToYear, repPeriod, repPeriodLastYr, Level, Remove_Zero, GroupOnly, ShowAccount, ProofOf_MI, CustomizeNo, latestYrLeft, CustomDetailTotalOnly)
            ' gf_ExecuteReport builds the report in Rpt_Container, and ShowForm displays what it
            ' returns.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objDataset, ReportTitle, RptFileName, ReportUrl, sEntityName, strHeaderTitle))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure. Each failure sets its message on
    ''' the offending control (two controls for the latest-period check) and returns False.
    ''' intCustomize is ByRef and receives the Fin_CustomReport of the chosen report format.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                Optional ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry = Nothing, _
                                Optional ByRef intCustomize As Integer = 0, _
                                Optional ByRef blnIsWithForeignAmt As Boolean = False) As Boolean
        Try
            Dim strErrorMessage As String
            Dim sSQL As String
            Dim objDataset As New DataSet
            Dim currentPeriod As String = ""

            ' Errors from an earlier attempt are cleared, and the result starts as valid until a
            ' check fails.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("ErrFromYear"))
                gf_Validate = False
                Exit Function
            End If

            If cboToYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboToYear, clsError.resourcesError.GetString("ErrToYear"))
                gf_Validate = False
                Exit Function
            End If

            ' Compares the StartDate columns of the chosen rows, so From must not start after To.
            ' Equal dates are allowed, which gives a single-year report.
            If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("InvFromYear"))
                gf_Validate = False
                Exit Function
            End If

            ' Period checks run only when the type is not "Year". The message names a period for
            ' "Period" and a quarter for any other type.
            If pgTransactionYearType <> "Year" Then
                strErrorMessage = ""
                If pgTransactionYearType = "Period" Then
                    strErrorMessage = clsError.resourcesError.GetString("InvalidPeriod")
                Else
                    strErrorMessage = clsError.resourcesError.GetString("InvalidQuarter")
                End If

                If cboReportingPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriod, strErrorMessage)
                    gf_Validate = False
                    Exit Function
                End If

                If cboReportingPeriodLatestYr.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriodLatestYr, strErrorMessage)
                    gf_Validate = False
                    Exit Function
                End If

                ' When the To year is the earliest year, the latest-year selection must equal that
                ' year's highest period or quarter. For example, if the earliest year holds
                ' periods 1 to 6 and 4 is chosen, both pickers are flagged. If the year has no
                ' periods, currentPeriod stays empty and the check is skipped.
                If cboToYear.Text("Fin_Year_Code") = sFirstYearCode Then
                    currentPeriod = ""

                    Dim conditionString As String = "WHERE GroupCode = '" & gCompanyCode & _
                                                    "' AND Fin_Year_Code = '" & sFirstYearCode & "'"
                    If pgTransactionYearType = "Period" Then
                        sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & conditionString & _
                               " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"
                    Else
                        sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & conditionString & _
                               " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"
                    End If
                    objDataset = clsConnection.gf_ExecuteDataset(sSQL)
                    With objDataset
                        If .Tables.Count > 0 Then
                            With .Tables.Item(0)
                                If .Rows.Count > 0 Then
                                    currentPeriod = CStr(.Rows(0).Item(0))
                                End If
                            End With
                        End If
                    End With

                    If currentPeriod <> "" Then
                        If pgTransactionYearType = "Period" Then
                            If cboReportingPeriodLatestYr.Text("FiscalPeriod") <> currentPeriod Then
                                ErrorProvider.SetError(cboToYear, clsError.resourcesError.GetString("InvalidOpenMaxPeriod"))
                                ErrorProvider.SetError(cboReportingPeriodLatestYr, clsError.resourcesError.GetString("InvalidOpenMaxPeriod"))
                                gf_Validate = False
                                Exit Function
                            End If
                        Else
                            If cboReportingPeriodLatestYr.Text("Fin_Quater_Code") <> currentPeriod Then
                                ErrorProvider.SetError(cboToYear, clsError.resourcesError.GetString("InvalidOpenMaxQuarter"))
                                ErrorProvider.SetError(cboReportingPeriodLatestYr, clsError.resourcesError.GetString("InvalidOpenMaxQuarter"))
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If

            ' An error is raised only when both group and entity are empty. blnIsWithForeignAmt
            ' decides which of the two controls shows it.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    If Not blnIsWithForeignAmt Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Else
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    End If

                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If

            ' Counts the ticked rows and clears each row's error text. intCustomize takes the
            ' Fin_CustomReport of the last ticked row.
            Dim num As Integer = 0
            For index As Integer = 0 To dgReportList.RowCount - 1
                If CBool(dgReportList.Rows(index).Cells("Select").Value) Then
                    num = num + 1
                    intCustomize = CInt(dgReportList.Rows(index).Cells("Fin_CustomReport").Value)
                End If
                dgReportList.Rows(index).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
            ' Exactly one report format must be ticked. With none or several ticked, the error is
            ' shown on the first row.
            If num > 1 Or num = 0 Then
                dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            ' Any exception counts as a failed validation, so the report is not run on a check
            ' that could not finish.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
End Class
