' Builds the parameter screen for a profit-or-loss report that spans a range of fiscal years, for
' a single entity or for a consolidated group, and then runs that report. gf_IntializeForm comes
' first. It sets up the group, entity, level and year lookups, picks the default From and To
' years, and stores the company's earliest fiscal year in sFirstYearCode. The two
' gf_IntializeReportingPeriod methods fill the period or quarter lookups from M_Period for the
' chosen years and radio option. gf_Validate checks the screen in a fixed order and stops at the
' first error; its earliest-year rule depends on sFirstYearCode. The two gf_ProcessReportYearRange
' subs pass the selections to a stored procedure and give the resulting DataSet to the report
' viewer.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsEntity
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.globalModule


''' <summary>
''' sFirstYearCode is the only state kept between calls, so gf_IntializeForm must run on an instance
''' before gf_Validate or gf_IntializeForm's fallback can use the earliest year. Every other method
''' works only from the controls passed to it and the global company and year settings.
''' </summary>
Public Class clsRptReportsISYearRange
    Inherits clsData

    ''' <summary>
    ''' Both report subs use this to build the report form. The form it returns is then passed to
    ''' ShowForm.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only once, in gf_IntializeForm, to preselect the default group in the group lookup.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Sets up both year lookups through its own gf_IntializeForm. This class then only picks which
    ''' year is selected in them.
    ''' </summary>
    Dim pclsRptReportsBSYearRange As New clsRptReportsBSYearRange
    ''' <summary>
    ''' Holds "0" until gf_IntializeForm finds the year with the earliest StartDate for
    ''' gCompanyCode. It stays "0" if M_Year has no rows for the company. gf_IntializeForm uses it
    ''' as the fallback From year, and gf_Validate compares the To year's code against it.
    ''' </summary>
    Private sFirstYearCode As String = "0"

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

    ''' <summary>
    ''' Prepares the whole screen in a fixed order: the group and entity lookups, the period labels,
    ''' the level lookup with its default, the earliest year, the From year and finally the To year.
    ''' The lookups are passed ByRef and configured in place. Nothing is returned explicitly, and
    ''' any exception goes to gclsError.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                     ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblReportingPeriod As Windows.Forms.Label, ByRef lblReportingPeriodLatestYr As Windows.Forms.Label) As Boolean
        Try

            Dim dstTemp As New DataSet
            Dim sSQL As String
            ' The group lookup lists only entities flagged IsGroup='True' for the current company.
            ' It joins to M_Entity_Details so that the stored code can be shown by its
            ' description.
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'" & _
                                " AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' The entity lookup lists every entity of the company, groups included. It reads its
            ' description straight from M_Entity_Main rather than from the details table.
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With


            ' gTransactionYearType is used as the label word, so a value such as "Quarter" yields
            ' "Reporting Quarter". When the type is "Year", the labels fall back to a generic
            ' "Reporting Period" text.
            If gTransactionYearType <> "Year" Then
                lblReportingPeriod.Text = "Reporting " & gTransactionYearType
                lblReportingPeriodLatestYr.Text = "Reporting " & gTransactionYearType & " for The Latest Year"
            Else
                lblReportingPeriod.Text = "Reporting Period"
                lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
            End If

            ' The level lookup is filled from system parameters of type 'Level'. No OrderBy is
            ' set, so its rows come in whatever order the query returns.
            With cboLevel
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With

            'Default Group
            pclsEntity.DefaultGroup(cboGroup)
            ' The default level is set only after the lookup is configured. Option Strict Off lets
            ' the integer 4 be assigned to the Text property without an explicit conversion.
            cboLevel.Text = 4

            Dim dtTemp As DataTable

            ' Finds the company's earliest fiscal year through a MIN(StartDate) subquery, filtered
            ' by the same GroupCode as the outer query. If two years share that start date, only
            ' the first row returned is used.
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & gCompanyCode & "' AND" & _
                    "       StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
                    "                    WHERE GroupCode = '" & gCompanyCode & "')"

            dstTemp = gf_ExecuteDataSet(sSQL)
            With dstTemp
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(0)
                    ' When the company has no years, the query returns no rows and sFirstYearCode
                    ' keeps its previous value ("0" on a new instance).
                    If dtTemp.Rows.Count > 0 Then sFirstYearCode = dtTemp.Rows(0).Item("Fin_Year_Code")
                End If
            End With

            ' The From-year lookup must be configured first, because ReturnID selects a row within
            ' whatever data the lookup has been given.
            pclsRptReportsBSYearRange.gf_IntializeForm(cboFromYear)

            ' Doubles any single quote in gCurrentYear so that the value cannot close the quoted
            ' literals in the query below early.
            Dim sCurrentYear As String = gCurrentYear.Replace("'", "''")
            ' Picks the year whose StartDate to EndDate range contains the date four years before
            ' the current fiscal year's start. CONVERT with style 106 and back to DATETIME drops
            ' the time of day, so whole days are compared. For example, with yearly codes 1 to 6
            ' and 6 current, the shifted date falls inside year 2, so the default range covers
            ' five years, 2 to 6.
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & gCompanyCode & "' AND" & _
                    "       (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK)" & _
                    "        WHERE GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & sCurrentYear & "') >=" & _
                    "       CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND" & _
                    "       (SELECT CONVERT(DATETIME, CONVERT(CHAR(25), DateAdd(YEAR, -4, StartDate), 106)) FROM M_Year WITH (NOLOCK)" & _
                    "        WHERE GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & sCurrentYear & "') <=" & _
                    "       CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))"
            dstTemp = gf_ExecuteDataSet(sSQL)
            With dstTemp
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(0)
                    ' With less history than that shifted date, no year contains it. The From year
                    ' then falls back to the earliest year, so the range simply starts at the
                    ' beginning of the company's data.
                    If dtTemp.Rows.Count > 0 Then
                        cboFromYear.ReturnID(dtTemp.Rows(0).Item("Fin_Year_Code"), "Fin_Year_Code")
                    Else
                        cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                    End If
                Else
                    cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
                End If
            End With

            ' The To-year lookup is configured the same way as the From-year lookup before its
            ' value is chosen.
            pclsRptReportsBSYearRange.gf_IntializeForm(cboToYear)

            ' The To year is matched on the FiscalYear column, not Fin_Year_Code, because
            ' gCurrentYear holds a fiscal-year value rather than a year code.
            cboToYear.ReturnID(gCurrentYear, "FiscalYear")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Refills the reporting-period lookup for the whole From to To range. The checked radio button
    ''' decides whether it lists periods or quarters, and the matching label is updated as well.
    ''' </summary>
    Public Function gf_IntializeReportingPeriod(ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                                ByRef rdYearToPeriod As Windows.Forms.RadioButton, _
                                                ByRef rdYearToQuater As Windows.Forms.RadioButton, _
                                                ByRef rdYearToDate As Windows.Forms.RadioButton, _
                                                ByRef lblReportingPeriod As Windows.Forms.Label) As Boolean
        Try
            ' Clears the text first so that a value left over from an earlier range is not kept.
            ' If no radio button is checked, the lookup is left empty and nothing else changes.
            cboReportingPeriod.Text = ""

            If rdYearToPeriod.Checked = True Then
                gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, True, cboReportingPeriod, lblReportingPeriod)
            End If
            If rdYearToQuater.Checked = True Then
                gs_IntializeReportingPeriodDetail(cboFromYear, cboToYear, False, cboReportingPeriod, lblReportingPeriod)
            End If
            ' Year-to-date has no list of its own. It lists periods when transactions are kept by
            ' "Period", and quarters for any other transaction type.
            If rdYearToDate.Checked = True Then
                'Transaction level Checking (Period/Quarter)
                If gTransactionYearType = "Period" Then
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
    ''' Shared worker for the range lookup: blnPeriod True lists FiscalPeriod values, and False
    ''' lists Fin_Quater_Code values. Both branches preselect the highest value found across the
    ''' selected years.
    ''' </summary>
    Private Sub gs_IntializeReportingPeriodDetail(ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                 ByRef blnPeriod As Boolean, ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                                 ByRef lblReportingPeriod As Windows.Forms.Label)
        Dim sSQL, sWhere, sLastReportingPeriod As String
        sLastReportingPeriod = ""
        Dim dstTemp As New DataSet

        ' The OR makes the filter accept the two years in either order, so selecting a From year
        ' later than the To year still returns the years between them.
        sWhere = "WHERE GroupCode = '" & gCompanyCode & "' AND" & _
                         "       ((Fin_Year_Code >= '" & cboFromYear.Text("Fin_Year_Code") & "' AND" & _
                         "         Fin_Year_Code <= '" & cboToYear.Text("Fin_Year_Code") & "') OR" & _
                         "        (Fin_Year_Code <= '" & cboFromYear.Text("Fin_Year_Code") & "' AND" & _
                         "         Fin_Year_Code >= '" & cboToYear.Text("Fin_Year_Code") & "'))"

        ' Each branch sets up the lookup query and then runs a separate TOP 1 query. The same
        ' sWhere is used for both so that the preselected value always comes from the listed rows.
        If blnPeriod = True Then
            'Dropdown data Period
            With cboReportingPeriod
                .ConnectionString = strConnection
                .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                .WhereClause = sWhere
                ' GROUP BY is placed in the OrderBy text so that a period found in several years
                ' appears only once. The CAST sorts numerically, for example 1, 2, …, 9, 10, 11,
                ' 12, rather than 1, 10, 11, 12, 2.
                .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                .ReturnValue = "FiscalPeriod"
            End With

            'Last reporting period
            sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & sWhere & _
                   " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"

            ' Sorting descending and taking TOP 1 gives the highest period across the range, which
            ' becomes the default selection.
            dstTemp = gf_ExecuteDataSet(sSQL)
            With dstTemp
                If .Tables.Count > 0 Then
                    Dim dtTemp As DataTable = .Tables(0)
                    ' If the range has no periods, sLastReportingPeriod stays empty, and an empty
                    ' value is passed to ReturnID.
                    If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                End If
            End With

            cboReportingPeriod.ReturnID(sLastReportingPeriod, "FiscalPeriod")

            ' This label is overwritten here even for year-to-date, so it always names whichever
            ' kind of list was just loaded.
            lblReportingPeriod.Text = "Reporting Period"
        Else
            'Dropdown data Quarter
            With cboReportingPeriod
                .ConnectionString = strConnection
                ' The quarter branch mirrors the period branch, with Fin_Quater_Code in place of
                ' FiscalPeriod for the list, the sort and the default.
                .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                .WhereClause = sWhere
                .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                .ReturnValue = "Fin_Quater_Code"
            End With

            'Last reporting quarter 
            sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & sWhere & _
                   " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"

            dstTemp = gf_ExecuteDataSet(sSQL)
            With dstTemp
                If .Tables.Count > 0 Then
                    Dim dtTemp As DataTable = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                End If
            End With
            cboReportingPeriod.ReturnID(sLastReportingPeriod, "Fin_Quater_Code")

            ' The label switches to the quarter wording so that it matches the list loaded above.
            lblReportingPeriod.Text = "Reporting Quarter"
        End If
    End Sub

    ''' <summary>
    ''' Refills the latest-year period lookup, limited to the To year only. It uses the same radio
    ''' rules as gf_IntializeReportingPeriod, including year-to-date following gTransactionYearType.
    ''' </summary>
    Public Function gf_IntializeReportingPeriodCurrentYr(ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                       ByRef rdYearToPeriod As Windows.Forms.RadioButton, _
                                                       ByRef rdYearToQuater As Windows.Forms.RadioButton, _
                                                       ByRef rdYearToDate As Windows.Forms.RadioButton, _
                                                       ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                                       ByRef lblReportingPeriodLatestYr As Windows.Forms.Label) As Boolean
        Try
            ' Cleared before reloading. If no radio button is checked, this lookup stays empty.
            cboReportingPeriodLatestYr.Text = ""

            If rdYearToPeriod.Checked = True Then
                gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, True, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
            End If
            If rdYearToQuater.Checked = True Then
                gs_IntializeReportingPeriodCurrentYrDetail(cboToYear, False, cboReportingPeriodLatestYr, lblReportingPeriodLatestYr)
            End If
            If rdYearToDate.Checked = True Then
                'Transaction level Checking (Period/Quarter)
                If gTransactionYearType = "Period" Then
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
    ''' Unlike the range worker, this first tries to select the current period or quarter. It falls
    ''' back to the highest value in the To year only when the current one is not in the list.
    ''' </summary>
    Private Sub gs_IntializeReportingPeriodCurrentYrDetail(ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                          ByRef blnPeriod As Boolean, _
                                                          ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                                          ByRef lblReportingPeriodLatestYr As Windows.Forms.Label)
        Dim sSQL, sWhere, sLastReportingPeriod As String
        sLastReportingPeriod = ""
        Dim dstTemp As New DataSet

        ' The filter is restricted to the single To year, because this lookup represents the
        ' latest year of the range.
        sWhere = "WHERE GroupCode = '" & gCompanyCode & "' AND" & _
                         " Fin_Year_Code = '" & cboToYear.Text("Fin_Year_Code") & "'"

        If blnPeriod = True Then
            'Dropdown data Period
            With cboReportingPeriodLatestYr
                .ConnectionString = strConnection
                .SetQuerry = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK)"
                .WhereClause = sWhere
                .OrderBy = "GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT)"
                .ReturnValue = "FiscalPeriod"
            End With
            ' Set gCurrentPeriod   
            cboReportingPeriodLatestYr.ReturnID(gCurrentPeriod, "FiscalPeriod")

            ' An empty Text after the ReturnID call above is treated as "gCurrentPeriod is not in
            ' this year's list". This happens, for example, when the To year is not the current
            ' year. The highest period of the To year is used instead.
            If cboReportingPeriodLatestYr.Text = "" Then
                'Last reporting period
                sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & sWhere & _
                       " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"

                dstTemp = gf_ExecuteDataSet(sSQL)
                With dstTemp
                    If .Tables.Count > 0 Then
                        Dim dtTemp As DataTable = .Tables(0)
                        If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                    End If
                End With
                cboReportingPeriodLatestYr.ReturnID(sLastReportingPeriod, "FiscalPeriod")
            End If
            ' The label is set on both paths, whether the current period was found or the fallback
            ' was used.
            lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"

        Else
            'Dropdown data Quarter
            With cboReportingPeriodLatestYr
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK)"
                .WhereClause = sWhere
                .OrderBy = "GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT)"
                .ReturnValue = "Fin_Quater_Code"
            End With

            ' Set gCurrentQuarter   
            cboReportingPeriodLatestYr.ReturnID(gCurrentQuarter, "Fin_Quater_Code")

            ' The same fallback applies for quarters: if gCurrentQuarter did not match any quarter
            ' of the To year, the highest quarter of that year is selected.
            If cboReportingPeriodLatestYr.Text = "" Then
                'Last reporting quarter
                sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & sWhere & _
                       " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"

                dstTemp = gf_ExecuteDataSet(sSQL)
                With dstTemp
                    If .Tables.Count > 0 Then
                        Dim dtTemp As DataTable = .Tables(0)
                        If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                    End If
                End With
                cboReportingPeriodLatestYr.ReturnID(sLastReportingPeriod, "Fin_Quater_Code")
            End If
            ' The quarter wording for the latest-year label matches the quarter list loaded in
            ' this branch.
            lblReportingPeriodLatestYr.Text = "Reporting Quarter for The Latest Year"
        End If
    End Sub

    ''' <summary>
    ''' Checks the screen in a fixed order: years, period selections, earliest-year rule, group or
    ''' entity, level, then the report grid. Only the first failure is flagged on the ErrorProvider
    ''' before returning False. intCustomize is an output: it receives the Fin_CustomReport of the
    ''' selected grid row.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As Windows.Forms.RadioButton, _
                                ByRef rdYearToQuater As Windows.Forms.RadioButton, _
                                ByRef rdYearToDate As Windows.Forms.RadioButton, _
                                ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                Optional ByVal dgReportList As DrateTix.FMerge_DataGridViewEntry = Nothing, _
                                Optional ByRef intCustomize As Integer = 0, _
                                Optional ByRef blnIsWithTBAmt As Boolean = False) As Boolean
        Try

            ' Removes marks left by an earlier validation, so only the error found on this run
            ' stays visible.
            ErrorProvider.Clear()

            gf_Validate = True

            If cboFromYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromYear, resourcesError.GetString("ErrFromYear"))
                gf_Validate = False

                Exit Function
            End If

            If cboToYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboToYear, resourcesError.GetString("ErrToYear"))
                gf_Validate = False

                Exit Function
            End If

            ' Compares the StartDate column of each lookup, so the From year may equal the To year
            ' but may not start after it. Option Strict Off lets CDate convert the lookup values.
            If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                ErrorProvider.SetError(cboFromYear, resourcesError.GetString("InvFromYear"))
                gf_Validate = False

                Exit Function
            End If


            ' Period checks apply only when transactions are kept by period or quarter. For the
            ' "Year" type, both period lookups are never checked.
            If gTransactionYearType <> "Year" Then
                Dim sMessage As String

                sMessage = ""
                ' Picks the error text from the checked radio button. Year-to-date follows
                ' gTransactionYearType in the same way the lookups were filled, so the message
                ' names the kind of list shown.
                If rdYearToPeriod.Checked = True Then sMessage = resourcesError.GetString("InvalidPeriod")
                If rdYearToQuater.Checked = True Then sMessage = resourcesError.GetString("InvalidQuarter")
                If rdYearToDate.Checked = True Then
                    If gTransactionYearType = "Period" Then
                        sMessage = resourcesError.GetString("InvalidPeriod")
                    Else
                        sMessage = resourcesError.GetString("InvalidQuarter")
                    End If
                End If

                ' Both period lookups share the same message. The range one is checked first, so
                ' if both are empty, only the range lookup is flagged.
                If cboReportingPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriod, sMessage)
                    gf_Validate = False

                    Exit Function
                End If

                If cboReportingPeriodLatestYr.Text.Trim = "" Then
                    ErrorProvider.SetError(cboReportingPeriodLatestYr, sMessage)
                    gf_Validate = False

                    Exit Function
                End If

                ' When the To year is the company's earliest year, the private overload requires
                ' the latest-year selection to equal that year's highest period or quarter. The
                ' same radio rules are used, so the check matches the list type shown.
                If cboToYear.Text("Fin_Year_Code") = sFirstYearCode Then
                    If rdYearToPeriod.Checked = True Then
                        If gf_Validate(ErrorProvider, True, cboReportingPeriodLatestYr, cboToYear) = False Then
                            gf_Validate = False

                            Exit Function
                        End If
                    End If
                    If rdYearToQuater.Checked = True Then
                        If gf_Validate(ErrorProvider, False, cboReportingPeriodLatestYr, cboToYear) = False Then
                            gf_Validate = False

                            Exit Function
                        End If
                    End If
                    If rdYearToDate.Checked = True Then
                        If gTransactionYearType = "Period" Then
                            If gf_Validate(ErrorProvider, True, cboReportingPeriodLatestYr, cboToYear) = False Then
                                gf_Validate = False

                                Exit Function
                            End If
                        Else
                            If gf_Validate(ErrorProvider, False, cboReportingPeriodLatestYr, cboToYear) = False Then
                                gf_Validate = False

                                Exit Function
                            End If
                        End If
                    End If

                End If

            End If

            ' At least one of group or entity must be chosen; either one alone passes.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ' When both are empty, blnIsWithTBAmt decides where the error is shown: on the
                    ' group lookup normally, or on the entity lookup when it is True.
                    If blnIsWithTBAmt = False Then
                        ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    Else
                        ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
                    End If

                    gf_Validate = False

                    Exit Function
                End If

            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_Validate = False

                Exit Function
            End If

            ' The grid check runs only when a grid is passed. Callers without a report list skip
            ' it through the optional Nothing default.
            If Not dgReportList Is Nothing Then
                Dim i As Integer
                Dim blnReportCheck As Boolean
                Dim intCount As Integer = 0

                For i = 0 To dgReportList.RowCount - 1
                    ' The Select cell is assigned straight to a Boolean, which relies on Option
                    ' Strict Off to convert the cell value.
                    blnReportCheck = dgReportList.Rows(i).Cells("Select").Value

                    If blnReportCheck = True Then
                        intCount = intCount + 1
                        ' intCustomize takes the value of the last checked row. This only matters
                        ' when exactly one row is checked, because any other count fails below.
                        intCustomize = dgReportList.Rows(i).Cells("Fin_CustomReport").Value
                    End If

                    ' Clears old error text on every row while counting, so that a later failure
                    ' can mark row 0 alone.
                    dgReportList.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
                Next

                ' Exactly one report must be selected: 0 or 2 and more both fail. With an empty
                ' grid, intCount is 0 and reading Rows(0) throws, so the Catch returns False and
                ' no message is shown.
                If intCount > 1 Or intCount = 0 Then
                    dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText = resourcesError.GetString("InvalidReportFormat")

                    gf_Validate = False

                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception only turns into a False result. It is not passed to gclsError, so
            ' nothing is reported to the user.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Enforces the earliest-year rule. The latest-year selection must be the highest period
    ''' (blnPeriod True) or quarter (False) recorded for sFirstYearCode. When it is not, both the To
    ''' year and the latest-year lookup are flagged.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                ByRef blnPeriod As Boolean, _
                                ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                ByRef cboToYear As DrateTix.FMerge_LookUp) As Boolean
        Try

            ' Clearing again here loses nothing, because the public overload only calls this
            ' method after all its earlier checks have passed without an error.
            ErrorProvider.Clear()

            gf_Validate = True

            Dim dstTemp As New DataSet
            Dim sSQL, sLastReportingPeriod, sWhereTemp As String

            sLastReportingPeriod = ""
            ' Filters on sFirstYearCode rather than reading the To-year lookup. The caller calls
            ' this only when the two are equal.
            sWhereTemp = "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Year_Code = '" & sFirstYearCode & "'"

            If blnPeriod = True Then
                'Last reporting period
                sSQL = "SELECT TOP 1 FiscalPeriod FROM M_Period WITH (NOLOCK) " & sWhereTemp & _
                       " GROUP BY FiscalPeriod ORDER BY CAST(FiscalPeriod AS INT) DESC"

                dstTemp = gf_ExecuteDataSet(sSQL)
                With dstTemp
                    If .Tables.Count > 0 Then
                        Dim dtTemp As DataTable = .Tables(0)
                        If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                    End If
                End With

                ' If the earliest year has no periods in M_Period, the rule cannot be checked and
                ' validation passes. For example, if its highest period is 12, choosing 9 fails,
                ' while choosing 12 passes.
                If sLastReportingPeriod <> "" Then
                    If cboReportingPeriodLatestYr.Text("FiscalPeriod") <> sLastReportingPeriod Then
                        ErrorProvider.SetError(cboToYear, resourcesError.GetString("InvalidOpenMaxPeriod"))
                        ErrorProvider.SetError(cboReportingPeriodLatestYr, resourcesError.GetString("InvalidOpenMaxPeriod"))
                        gf_Validate = False

                        Exit Function
                    End If
                End If
            Else
                'Last reporting quarter
                sSQL = "SELECT TOP 1 Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & sWhereTemp & _
                       " GROUP BY Fin_Quater_Code ORDER BY CAST(Fin_Quater_Code AS INT) DESC"

                dstTemp = gf_ExecuteDataSet(sSQL)
                With dstTemp
                    If .Tables.Count > 0 Then
                        Dim dtTemp As DataTable = .Tables(0)
                        If dtTemp.Rows.Count > 0 Then sLastReportingPeriod = dtTemp.Rows(0).Item(0)
                    End If
                End With

                ' The quarter rule works the same way: when the earliest year has quarters, the
                ' selected latest-year quarter must equal the highest one.
                If sLastReportingPeriod <> "" Then
                    If cboReportingPeriodLatestYr.Text("Fin_Quater_Code") <> sLastReportingPeriod Then
                        ErrorProvider.SetError(cboToYear, resourcesError.GetString("InvalidOpenMaxQuarter"))
                        ErrorProvider.SetError(cboReportingPeriodLatestYr, resourcesError.GetString("InvalidOpenMaxQuarter"))
                        gf_Validate = False

                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            ' As in the public overload, an exception gives False without any message or error
            ' handler.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Collects the screen selections into the sixteen parameters of
    ''' Finproc_Rpt_ProfitLossYearRange and runs it. The result is rendered with Rpt_ProfitLoss.rdlc
    ''' and the form is shown. The gf_Validate overload is meant to have passed first, because
    ''' values are read from the lookups without any checks here.
    ''' </summary>
    Public Sub gf_ProcessReportYearRange(ByRef MdiMain As System.Windows.Forms.Form, _
                                         ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                         ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                         ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                         ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                         ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef chkRemoveZero As Windows.Forms.CheckBox, _
                                         ByRef chkShowDetail As Windows.Forms.CheckBox, _
                                         ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                         ByRef rdYearToPeriod As Windows.Forms.RadioButton, _
                                         ByRef intCustomize As Integer, _
                                         ByRef chkYearLeft As Windows.Forms.CheckBox, _
                                         ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox)
        Try
            Dim dstTemp As DataSet
            ' Every parameter is created with an explicit SQL type. String values taken from the
            ' lookups are converted to that type when the procedure is executed.
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmSubGroup As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromYear As New SqlParameter("@FinFromYearCode", SqlDbType.Int)
            Dim prmToYear As New SqlParameter("@FinToYearCode", SqlDbType.Int)
            Dim prmReportingPeriod As New SqlParameter("@ReportingPeriod", SqlDbType.Int)
            Dim prmReportingPeriodLatestYr As New SqlParameter("@ReportingPeriodLatestYr", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmDecimal As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim prmReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim prmYearRange As New SqlParameter("@LatestYrLeft", SqlDbType.Bit)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            Dim sRptFile, sFinproc, sDataset, Heading, sGrouptitle, strSubTitle As String

            strSubTitle = ""
            ' The dataset name must match the data source defined in the rdlc file. The disclosure
            ' sub uses the same pair of names.
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            sRptFile = "Rpt_ProfitLoss.rdlc"

            prmGroup.Value = gCompanyCode

            ' No group code means a single-entity statement titled with the entity. Otherwise the
            ' report is consolidated and titled with the group.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                Heading = "Statement of Profit or Loss"
                sGrouptitle = cboEntity.Text
            Else
                Heading = "Consolidated Statement of Profit or Loss"
                sGrouptitle = cboGroup.Text
            End If

            ' @FinParent receives the entity code and @FinEntity receives the group code, so the
            ' order of these two assignments must stay matched to the procedure's parameters.
            prmParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")

            prmGroupOnly.Value = False

            prmFromYear.Value = cboFromYear.Text("Fin_Year_Code")
            prmToYear.Value = cboToYear.Text("Fin_Year_Code")

            ' Period-based companies send the selected period or quarter text. "Year" companies
            ' send 0 for both, because their period lookups are never filled or validated.
            If gTransactionYearType <> "Year" Then
                prmReportingPeriod.Value = cboReportingPeriod.Text
                prmReportingPeriodLatestYr.Value = cboReportingPeriodLatestYr.Text
            Else
                prmReportingPeriod.Value = 0
                prmReportingPeriodLatestYr.Value = 0
            End If

            ' Passes the lookup's ParameterID column rather than its displayed text, because the
            ' level lookup returns ParameterID.
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmDecimal.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The passed radio button's Name decides the report type: named "rdYearToQuarter"
            ' gives 1 (quarterly), any other name gives 0 (monthly), and an unchecked button gives
            ' 2 (yearly). The two Ifs are exact opposites, so exactly one runs.
            If rdYearToPeriod.Checked = True Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    prmReportType.Value = 1
                    strSubTitle = resourcesError.GetString("PLReportQuarterly") & ": "
                End If
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    prmReportType.Value = 0
                    strSubTitle = resourcesError.GetString("PLReportMonthly") & ": "
                End If
            Else
                prmReportType.Value = 2
                strSubTitle = resourcesError.GetString("PLReportYearly") & ": "
            End If

            ' Passes the chkYearLeft state as @LatestYrLeft. The procedure receives it as a bit.
            prmYearRange.Value = chkYearLeft.Checked

            sFinproc = "Finproc_Rpt_ProfitLossYearRange"

            ' All sixteen parameters are passed in one array, and the procedure receives them by
            ' name.
            dstTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sFinproc, New SqlParameter() _
                                                            {prmGroup, _
                                                             prmParent, _
                                                             prmSubGroup, _
                                                             prmFromYear, _
                                                             prmToYear, _
                                                             prmReportingPeriod, _
                                                             prmReportingPeriodLatestYr, _
                                                             prmLevel, _
                                                             prmDecimal, _
                                                             prmGroupOnly, _
                                                             prmCashFlow, _
                                                             prmShowAcc, _
                                                             prmCustomize, _
                                                             prmReportType, _
                                                             prmYearRange, _
                                                             prmCustomDetailTotalOnly})

            ' The report form is built from the procedure's DataSet together with the heading,
            ' group title and subtitle chosen above, and then shown.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dstTemp, Heading, sDataset, sRptFile, sGrouptitle, strSubTitle))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as gf_ProcessReportYearRange but for disclosure items. It has its own heading and
    ''' calls Finproc_Rpt_ProfitLossYearRange_DisclosureItems. It also tries to replace the custom
    ''' report passed in with the company's 'IS003' custom report.
    ''' </summary>
    Public Sub gf_ProcessReportYearRange_DisclosureItems(ByRef MdiMain As System.Windows.Forms.Form, _
                                                         ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                                         ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                                         ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                                         ByRef cboReportingPeriod As DrateTix.FMerge_LookUp, _
                                                         ByRef cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp, _
                                                         ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                         ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                         ByRef chkRemoveZero As Windows.Forms.CheckBox, _
                                                         ByRef chkShowDetail As Windows.Forms.CheckBox, _
                                                         ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                         ByRef rdYearToPeriod As Windows.Forms.RadioButton, _
                                                         ByRef intCustomize As Integer, _
                                                         ByRef chkYearLeft As Windows.Forms.CheckBox, _
                                                         ByRef chkCustomDetailTotalOnly As Windows.Forms.CheckBox)
        Try
            Dim dstTemp, dstTemp1 As DataSet
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmSubGroup As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromYear As New SqlParameter("@FinFromYearCode", SqlDbType.Int)
            Dim prmToYear As New SqlParameter("@FinToYearCode", SqlDbType.Int)
            Dim prmReportingPeriod As New SqlParameter("@ReportingPeriod", SqlDbType.Int)
            Dim prmReportingPeriodLatestYr As New SqlParameter("@ReportingPeriodLatestYr", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmDecimal As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)
            Dim prmReportType As New SqlParameter("@iReportType", SqlDbType.Int)
            Dim prmYearRange As New SqlParameter("@LatestYrLeft", SqlDbType.Bit)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            Dim sRptFile, sFinproc, sDataset, Heading, sGrouptitle, strSubTitle, sSQL As String

            strSubTitle = ""
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            sRptFile = "Rpt_ProfitLoss.rdlc"

            prmGroup.Value = gCompanyCode

            ' Uses the same rule as the profit-and-loss sub: the consolidated wording and group
            ' title apply only when a group is selected.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                Heading = "Disclosure Items"
                sGrouptitle = cboEntity.Text
            Else
                Heading = "Consolidated Disclosure Items"
                sGrouptitle = cboGroup.Text
            End If

            prmParent.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")

            prmGroupOnly.Value = False

            prmFromYear.Value = cboFromYear.Text("Fin_Year_Code")
            prmToYear.Value = cboToYear.Text("Fin_Year_Code")

            If gTransactionYearType <> "Year" Then
                prmReportingPeriod.Value = cboReportingPeriod.Text
                prmReportingPeriodLatestYr.Value = cboReportingPeriodLatestYr.Text
            Else
                prmReportingPeriod.Value = 0
                prmReportingPeriodLatestYr.Value = 0
            End If

            prmLevel.Value = cboLevel.Text("ParameterID")
            prmDecimal.Value = chkRemoveZero.Checked
            prmCashFlow.Value = False
            prmShowAcc.Value = chkShowDetail.Checked
            prmCustomize.Value = intCustomize
            prmCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Looks up the custom report coded 'IS003' for the current company.
            sSQL = "SELECT Fin_CustomReport" & _
                   " FROM Trx_Custom_Report_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = '" & gCompanyCode & "'" & _
                   " AND Custom_Rpt_Code = 'IS003'"

            dstTemp1 = gf_ExecuteDataSet(sSQL)
            With dstTemp1
                If .Tables.Count > 0 Then
                    Dim dtTemp As DataTable = .Tables(0)
                    ' When that report exists, its Fin_CustomReport replaces intCustomize. When it
                    ' does not, the value passed in by the caller is used.
                    If dtTemp.Rows.Count > 0 Then
                        prmCustomize.Value = dtTemp.Rows(0).Item(0)
                    End If
                End If
            End With

            prmYearRange.Value = chkYearLeft.Checked

            ' The report-type rules are the same as in gf_ProcessReportYearRange: the passed
            ' button's Name selects quarterly or monthly when checked, and yearly otherwise.
            If rdYearToPeriod.Checked = True Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    prmReportType.Value = 1
                    strSubTitle = resourcesError.GetString("PLReportQuarterly") & ": "
                End If
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    prmReportType.Value = 0
                    strSubTitle = resourcesError.GetString("PLReportMonthly") & ": "
                End If
            Else
                prmReportType.Value = 2
                strSubTitle = resourcesError.GetString("PLReportYearly") & ": "
            End If

            prmYearRange.Value = chkYearLeft.Checked

            ' Only the procedure name differs from the profit-and-loss sub. The dataset and rdlc
            ' names stay the same, so both procedures must return the same columns.
            sFinproc = "Finproc_Rpt_ProfitLossYearRange_DisclosureItems"

            dstTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sFinproc, New SqlParameter() _
                                                            {prmGroup, _
                                                             prmParent, _
                                                             prmSubGroup, _
                                                             prmFromYear, _
                                                             prmToYear, _
                                                             prmReportingPeriod, _
                                                             prmReportingPeriodLatestYr, _
                                                             prmLevel, _
                                                             prmDecimal, _
                                                             prmGroupOnly, _
                                                             prmCashFlow, _
                                                             prmShowAcc, _
                                                             prmCustomize, _
                                                             prmReportType, _
                                                             prmYearRange, _
                                                             prmCustomDetailTotalOnly})
            ' The result is shown in the same way as the profit-and-loss report, through
            ' gclsReport and ShowForm.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dstTemp, Heading, sDataset, sRptFile, sGrouptitle, strSubTitle))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
