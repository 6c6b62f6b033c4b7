' Builds and runs a report of journal transactions for one level-4 chart-of-accounts code over a
' year and period range, for either a group or a single entity. The form-setup overload reads the
' company's earliest fiscal year and its profile's transaction-year setting into the public
' fields, then loads each lookup control with query text, filter, ordering and display column. The
' period-lookup method takes a year-type string and a first-year code, the values that setup
' stores in those fields, and is used after a year has been chosen; it rebuilds the period list
' and picks a default row. Validation checks the selections in a fixed order and stops at the
' first failure. Report processing then reads the same selections as stored procedure parameters
' and passes the returned data set to the report viewer.
Imports System.Data.SqlClient

Public Class clsRptJournalTransaction_BYCOA
    Inherits clsData

    ''' <summary>
    ''' Used only at the end of form setup, to apply a default to the group lookup.
    ''' </summary>
    Private pclsEntity As New clsEntity
    ''' <summary>
    ''' Used only to fetch the To period's end date for the report title.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Holds "Year", "Quarter" or "Period" once setup finds a profile row. It chooses the period
    ''' query shape and default selection, and it is shown as the period label text.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Stays "0" unless setup finds a year row, in which case it becomes the code of the company's
    ''' earliest-starting year.
    ''' </summary>
    Public sFirstYearCode As String = "0" 'First year of transaction
    Private gclsReport As New MelbeTor.clsReportView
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
    ''' Reads the shared settings first and only then sets up the lookups, because the year defaults
    ''' and period labels depend on sFirstYearCode and pgTransactionYearType.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                         ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef cboCOALevel4 As DrateTix.FMerge_LookUp, _
                                         ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                         ByRef lblFromPeriod As System.Windows.Forms.Label, _
                                         ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                         ByRef lblToPeriod As System.Windows.Forms.Label, _
                                         ByRef cboDetails As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dst As New DataSet
            Dim dtb As DataTable
            Dim strSQLQuery As String
            Dim dtb1 As DataTable
            'Get the first year code

            strSQLQuery = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                          "WHERE GroupCode = '" & gCompanyCode & "'" & _
                          " AND " & _
                          "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)  " & _
                          "                  WHERE GroupCode = '" & gCompanyCode & "')"
            ' The subquery finds the earliest StartDate for the company, and the outer query
            ' returns the year or years starting on it; only the first returned row is used.
            dst = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dst
                If .Tables.Count > 0 Then
                    dtb = .Tables(0)
                    If dtb.Rows.Count > 0 Then
                        sFirstYearCode = CStr(dtb.Rows(0).Item("Fin_Year_Code"))
                    End If
                    ' Only the local reference is released; the data set itself is disposed before
                    ' the next query.
                    dtb = Nothing
                End If
            End With
            'dst gets M_GroupProfile table
            strSQLQuery = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            ' The first result set is disposed before the variable is reused for the profile
            ' query.
            dst.Dispose()
            dst = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dst
                If .Tables.Count > 0 Then
                    dtb1 = .Tables(0)
                    If dtb1.Rows.Count > 0 Then
                        ' Trans_Year is tested before Trans_Quarter, so a profile matching both
                        ' checks resolves to "Year". Any profile matching neither check resolves
                        ' to "Period".
                        If clsExtended.IsDBNumberNull(dtb1.Rows(0).Item("Trans_Year")) = -1 Then
                            pgTransactionYearType = "Year"
                        ElseIf clsExtended.IsDBNumberNull(dtb1.Rows(0).Item("Trans_Quarter")) = -1 Then
                            pgTransactionYearType = "Quarter"
                        Else
                            pgTransactionYearType = "Period"
                        End If
                    End If
                    ' With no profile row, pgTransactionYearType keeps its previous value, which
                    ' is also what the period labels will show.
                    dtb1 = Nothing
                End If
            End With

            'initialize combobox
            Call gf_initializecboGroup(cboGroup)
            ' The group and entity lookups are both configured. Validation accepts either one, and
            ' report processing uses the group when it is set.
            Call gf_initializecboEntity(cboEntity)

            'Initialize cboCOALevel4
            With cboCOALevel4
                ' Displays Level4, but Fin_COA_Code is the column that report processing reads for
                ' the account parameter.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Level4"
            End With

            'From Year
            Call gf_IntializeForm(cboFromYear)
            ' The From year defaults to the earliest year, matched on Fin_Year_Code.
            cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code")
            ' Both period labels show the year-type text, so their caption follows the profile
            ' setting.
            lblFromPeriod.Text = pgTransactionYearType

            'To Year
            Call gf_IntializeForm(cboToYear)
            ' The To year defaults by matching gCurrentYear against the FiscalYear column, not the
            ' year code.
            cboToYear.ReturnID(gCurrentYear, "FiscalYear")
            lblToPeriod.Text = pgTransactionYearType

            ' Initialize Combo Details
            With cboDetails
                .ConnectionString = clsConnection.strConnection
                ' The list holds only the system parameters of type JournalTranBYCOA. The
                ' ParameterID of the selected row becomes the report's view-details value.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='JournalTranBYCOA'"
                .ReturnValue = "Description"
            End With
            ' Preselects ParameterID 1, which report processing maps to the sort by group or
            ' entity first.
            cboDetails.ReturnID("1", "ParameterID")

            ' Called after the group lookup's query is set, so the default is applied to a
            ' populated control.
            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Lists only entities flagged IsGroup. The join to M_Entity_Details supplies the displayed
    ''' description.
    ''' </summary>
    Public Function gf_initializecboGroup(ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        'initialize combobox
        'cboGroup
        With cboGroup
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                         " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
            .OrderBy = "ORDER BY M_Entity_Details.Description"
            .ReturnValue = "Description"
        End With
    End Function
    ''' <summary>
    ''' Has no IsGroup filter, so it lists every M_Entity_Main row for the company.
    ''' </summary>
    Public Function gf_initializecboEntity(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        'initialize combobox
        'cboEntity
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
            .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY Description"
            .ReturnValue = "Description"
        End With
    End Function


    ''' <summary>
    ''' StartDate is loaded so that validation can compare the From and To years. Fin_Year_Code is
    ''' loaded for the period lookup and the report parameters.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboObjYear As DrateTix.FMerge_LookUp) As Boolean
        Try
            'Call M_Year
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
    ''' The ByRef parameters are only read here. The year lookup must already hold a row, because
    ''' the year code is read from it by column name.
    ''' </summary>
    Public Function gf_InitializePeriodLookUp(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, _
                                              ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, _
                                              ByRef bIsFrom As Boolean, _
                                              ByRef bIsFromLoad As Boolean, _
                                              ByRef sTransactionYearType As String, _
                                              ByRef sFirstYearCode As String) As Boolean
        Try
            Dim sPeriodSQLStr As String
            Dim sYearCode As String
            Dim iQuaterCode As Integer

            ' The period lookup is re-enabled and cleared before the year is checked. With an
            ' empty year it therefore stays enabled and blank, keeping its previous query.
            cboPeriodLookUp.Enabled = True
            cboPeriodLookUp.Text = ""
            Dim bIsFirstYear As Boolean = False
            Dim dstPeriod As New DataSet
            Dim dtbPeriod As DataTable
            If cboYearLookUp.Text.Trim <> "" Then
                sPeriodSQLStr = ""
                sYearCode = cboYearLookUp.Text("Fin_Year_Code")
                ' A plain string comparison. While sFirstYearCode is still "0", no year is treated
                ' as the first year unless one has that code.
                If sYearCode = sFirstYearCode Then
                    bIsFirstYear = True
                End If

                'cboPeriodLookUp
                With cboPeriodLookUp
                    .ConnectionString = clsConnection.strConnection
                    ' In Year mode the CTE finds the highest period code per year, giving one row
                    ' for the chosen year. It displays FiscalYear but carries that last period
                    ' code in Fin_Period_Code, which validation and the report read.
                    If sTransactionYearType = "Year" Then
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Period_Code) " & _
                            "  AS " & _
                            "      ( " & _
                            "          SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "          FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON " & _
                            "               A.Fin_Year_Code = B.Fin_Year_Code " & _
                            "          WHERE B.GroupCode = '" & gCompanyCode & "' " & _
                            "          GROUP BY A.Fin_Year_Code " & _
                            "      ) SELECT B.Fin_Period_Code, A.Fin_Year_Code, FiscalYear" & _
                            " FROM M_Year A WITH (NOLOCK) INNER JOIN tblTemp B ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                            "WHERE GroupCode = '" & gCompanyCode & "'" & _
                            " AND A.Fin_Year_Code = '" & sYearCode & "'"
                        .WhereClause = ""
                        .ReturnValue = "FiscalYear"
                        .OrderBy = ""
                    ElseIf sTransactionYearType = "Quarter" Then
                        ' In Quarter mode there is one row per quarter, carrying the highest
                        ' period code in that quarter. For example, a quarter with period codes 4,
                        ' 5 and 6 displays its quarter code but passes 6 as Fin_Period_Code.
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) " & _
                            "  AS " & _
                            "      ( " & _
                            "          SELECT A.Fin_Year_Code, B.Fin_Quater_Code, " & _
                            "                 MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "          FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                            "               A.Fin_Year_Code = B.Fin_Year_Code " & _
                            "          WHERE B.GroupCode = '" & gCompanyCode & "' " & _
                            "          GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code " & _
                            "      ) SELECT B.Fin_Period_Code, B.Fin_Quater_Code " & _
                            "FROM M_Year A WITH (NOLOCK) " & _
                            "INNER JOIN tblTemp B ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                            "WHERE A.GroupCode = '" & gCompanyCode & "'" & _
                            " AND A.Fin_Year_Code = '" & sYearCode & "'"
                        .WhereClause = ""
                        .ReturnValue = "Fin_Quater_Code"
                        .OrderBy = ""
                    Else
                        ' In Period mode there is one row per period. Ordering by
                        ' CAST(FiscalPeriod AS INT) sorts numerically, so "10" follows "9"; a
                        ' non-numeric FiscalPeriod makes the cast fail in SQL.
                        .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod " & _
                                     "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code "
                        .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "'" & _
                                        " AND B.Fin_Year_Code = '" & sYearCode & "' "
                        .OrderBy = "ORDER BY CAST(FiscalPeriod AS INT)"
                        .ReturnValue = "FiscalPeriod"
                    End If
                End With

                ' This separate query, ordered by StartDate, supplies the defaults below. Its last
                ' row is the period that starts latest in the year.
                sPeriodSQLStr = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'" & _
                                " AND Fin_Year_Code = '" & sYearCode & "' ORDER BY StartDate"
                dstPeriod = clsConnection.gf_ExecuteDataset(sPeriodSQLStr)

                ' From lookup. On load, the first year and Year mode default to the
                ' latest-starting period. Quarter mode defaults to the smallest quarter code, and
                ' Period mode to the smallest period code.
                If bIsFrom = True Then
                    If bIsFromLoad = True Then
                        With dstPeriod
                            If .Tables.Count > 0 Then
                                dtbPeriod = .Tables(0)
                                If dtbPeriod.Rows.Count > 0 Then
                                    If bIsFirstYear = True Then
                                        cboPeriodLookUp.ReturnID(CStr(dtbPeriod.Rows(dtbPeriod.Rows.Count - 1).Item("Fin_Period_Code")), "Fin_Period_Code")
                                    Else
                                        If sTransactionYearType = "Year" Then
                                            cboPeriodLookUp.ReturnID(CStr(dtbPeriod.Rows(dtbPeriod.Rows.Count - 1).Item("Fin_Period_Code")), "Fin_Period_Code")
                                        ElseIf sTransactionYearType = "Quarter" Then
                                            'Find the first quarter of this year
                                            iQuaterCode = Convert.ToInt32(dtbPeriod.Compute("MIN(Fin_Quater_Code)", String.Empty))
                                            ' If every Fin_Quater_Code is null, Compute returns
                                            ' DBNull and Convert.ToInt32 throws, which goes to the
                                            ' error handler.
                                            cboPeriodLookUp.ReturnID(CStr(iQuaterCode), "Fin_Quater_Code")
                                        Else
                                            'Find the first period of this year
                                            iQuaterCode = Convert.ToInt32(dtbPeriod.Compute("MIN(Fin_Period_Code)", String.Empty))
                                            ' The default uses the lowest code, not the earliest
                                            ' StartDate. With period codes 13 to 24, the default
                                            ' is 13.
                                            cboPeriodLookUp.ReturnID(CStr(iQuaterCode), "Fin_Period_Code")
                                        End If
                                    End If
                                End If
                                dtbPeriod = Nothing
                            End If
                        End With
                    Else
                        ' When the From year changes after load, only the first year gets a
                        ' default; any other year leaves the period blank.
                        If bIsFirstYear = True Then
                            With dstPeriod
                                If .Tables.Count > 0 Then
                                    dtbPeriod = .Tables(0)
                                    If dtbPeriod.Rows.Count > 0 Then
                                        cboPeriodLookUp.ReturnID(CStr(dtbPeriod.Rows(dtbPeriod.Rows.Count - 1).Item("Fin_Period_Code")), "Fin_Period_Code")
                                    End If
                                    dtbPeriod = Nothing
                                End If
                            End With
                        End If
                    End If
                End If

                ' To lookup. On load, each mode matches the global current value against its own
                ' display column: FiscalYear, Fin_Quater_Code or FiscalPeriod.
                If bIsFrom = False Then
                    If bIsFromLoad = True Then
                        'If this year has current period, then set default to current period

                        If sTransactionYearType = "Year" Then
                            cboPeriodLookUp.ReturnID(gCurrentYear, "FiscalYear")
                        ElseIf sTransactionYearType = "Quarter" Then
                            cboPeriodLookUp.ReturnID(gCurrentQuarter, "Fin_Quater_Code")
                        Else
                            cboPeriodLookUp.ReturnID(gCurrentPeriod, "FiscalPeriod")
                        End If
                    Else
                        ' When the To year changes after load, the first year defaults to its
                        ' latest-starting period and any other year stays blank.
                        If bIsFirstYear = True Then
                            With dstPeriod
                                If .Tables.Count > 0 Then
                                    dtbPeriod = .Tables(0)
                                    If dtbPeriod.Rows.Count > 0 Then
                                        cboPeriodLookUp.ReturnID(CStr(dtbPeriod.Rows(dtbPeriod.Rows.Count - 1).Item("Fin_Period_Code")), "Fin_Period_Code")
                                    End If
                                    dtbPeriod = Nothing
                                End If
                            End With
                        End If
                    End If
                End If
                If bIsFirstYear = True Then
                    ' For the first year the period is fixed to that year's last period and cannot
                    ' be changed by the user.
                    cboPeriodLookUp.Enabled = False
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Clears earlier errors and assumes success. Each failing check marks one control and returns
    ''' False at once, so only the first problem is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboCOALevel4 As DrateTix.FMerge_LookUp, _
                                        ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                        ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                        ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboDetails As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' A group or an entity is enough; the error is shown on the group control only when
            ' both are empty.
            If cboGroup.Text.Trim = "" AndAlso cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                Return False
            End If

            If cboCOALevel4.Text.Trim = "" Then
                ErrorProvider.SetError(cboCOALevel4, clsError.resourcesError.GetString("NoLevelFourCOA"))
                Return False
            End If

            If cboFromYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("ErrFromYear"))
                Return False
            End If

            If cboToYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboToYear, clsError.resourcesError.GetString("ErrToYear"))
                Return False
            End If

            ' Compares the two years by their StartDate columns. A value that cannot be converted
            ' raises an exception and ends in the catch below.
            If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("InvFromYear"))
                Return False
            End If

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Compares Fin_Period_Code values only, not dates. In Year and Quarter modes these are
            ' the highest period codes of the chosen rows. For example, a From code of 13 and a To
            ' code of 12 fails.
            If clsExtended.IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvFromPeriod"))
                Return False
            End If

            If cboDetails.Text.Trim = "" Then
                ErrorProvider.SetError(cboDetails, clsError.resourcesError.GetString("InvalidData"))
                Return False
            End If
        Catch ex As Exception
            ' Any exception makes validation fail, and no control is marked for that failure.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Assumes validation has passed, since it reads column values from every lookup without
    ''' checking them.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboCOALevel4 As DrateTix.FMerge_LookUp, _
                                ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                                ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                ByRef chkDividendPLPreYear As System.Windows.Forms.CheckBox, _
                                ByRef chkExcludeAutoReversal As System.Windows.Forms.CheckBox)
        Try
            Dim dstReports As DataSet
            Dim sparam1 As SqlClient.SqlParameter
            Dim sparam2 As SqlClient.SqlParameter
            Dim sparam2bit As SqlClient.SqlParameter
            Dim sparam3 As SqlClient.SqlParameter
            Dim sparam5 As SqlClient.SqlParameter
            Dim sparam6 As SqlClient.SqlParameter
            Dim sparam8 As SqlClient.SqlParameter
            Dim sparam9A As SqlClient.SqlParameter
            Dim sparam9 As SqlClient.SqlParameter
            Dim sparam10 As SqlClient.SqlParameter
            Dim sparam11 As SqlClient.SqlParameter
            Dim sparam12 As SqlClient.SqlParameter
            Dim spamReportLayout, spamReportSource, spamReportTitle, spamReportId As String
            spamReportId = ""
            spamReportTitle = ""
            ' Every parameter is created with a fixed SQL type. The selected text values are
            ' converted when they are assigned.
            sparam1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sparam2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sparam2bit = New SqlClient.SqlParameter("@GroupOnly", SqlDbType.Bit)
            sparam3 = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sparam5 = New SqlClient.SqlParameter("@FromYearCode", SqlDbType.Int)
            sparam6 = New SqlClient.SqlParameter("@FromPeriodCode", SqlDbType.Int)
            sparam8 = New SqlClient.SqlParameter("@ToYearCode", SqlDbType.Int)
            sparam9 = New SqlClient.SqlParameter("@ToPeriodCode", SqlDbType.Int)
            sparam10 = New SqlClient.SqlParameter("@iViewDetails", SqlDbType.Int)
            sparam11 = New SqlClient.SqlParameter("@RemoveZero", SqlDbType.Bit)
            sparam9A = New SqlClient.SqlParameter("@bIncludeDividendPLPreYear", SqlDbType.Bit)
            sparam12 = New SqlClient.SqlParameter("@bExcludeAutoReversalJr", SqlDbType.Bit)
            spamReportLayout = "Rpt_JournalTransaction_BYCOA.rdlc"
            spamReportSource = "DS_Temp_Rpt_QuanliyingSummary"
            ' The title is a resource string followed by the To period's "EndDate" value,
            ' formatted as day, full month name and four-digit year.
            spamReportTitle = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboToPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMMM yyyy")

            sparam1.Value = gCompanyCode
            Dim EntityName As String
            ' With no group selected, the entity code is sent with @GroupOnly set to True.
            ' Otherwise the group code is sent with False, and the matching display text becomes
            ' the name passed to the report.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sparam2.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sparam2bit.Value = True
                EntityName = cboEntity.Text
            Else
                sparam2.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sparam2bit.Value = False
                EntityName = cboGroup.Text
            End If
            sparam3.Value = cboCOALevel4.Text("Fin_COA_Code")
            sparam5.Value = cboFromYear.Text("Fin_Year_Code")
            sparam6.Value = cboFromPeriod.Text("Fin_Period_Code")
            sparam8.Value = cboToYear.Text("Fin_Year_Code")
            sparam9.Value = cboToPeriod.Text("Fin_Period_Code")
            sparam10.Value = cboDetails.Text("ParameterID")

            ' The Object value is compared with 1. ParameterID 1 gives the group-or-entity-first
            ' title, and any other value gives the aggregate-code-first title.
            If sparam10.Value = 1 Then
                spamReportId = "Journal Listing - Sorted by Group or Entity, Then by Aggregate Code 1"
            Else
                spamReportId = "Journal Listing - Sorted by Aggregate Code 1, Then by Group/Entity"
            End If

            ' The three check boxes map directly to bit parameters.
            sparam11.Value = chkRemoveZero.Checked
            sparam9A.Value = chkDividendPLPreYear.Checked
            sparam12.Value = chkExcludeAutoReversal.Checked

            ' Every parameter is passed to the stored procedure. spamReportSource names the data
            ' set that the layout in spamReportLayout binds to.
            dstReports = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_JournalTransaction_BYCOA_Report", sparam1, sparam2, sparam2bit, sparam3, sparam5, sparam6, sparam8, sparam9, sparam10, sparam11, sparam9A, sparam12)
            ' The report is built with the container, data, title texts and layout, and the form
            ' it returns is then shown.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dstReports, spamReportId, spamReportSource, spamReportLayout, EntityName, spamReportTitle))

        Catch ex As Exception
            ' Any exception goes to the shared error handler and the report is not shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
