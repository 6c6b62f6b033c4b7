' Supplies the data layer for a key financial data report screen. It fills lookup controls and a
' selectable grid from master tables, validates the user's choices, and runs a stored procedure
' that returns the report dataset. The form first calls the gf_IntializeForm overloads and the
' year and period initializers. gf_Validate then checks the period range through a private
' overload that looks up each period's start date with gf_RetrieveRecord. Finally gf_ProcessReport
' passes the chosen codes and flags to the procedure. Each query written here is scoped to
' clsData.GroupId, and failures mostly surface as False, an empty string or Nothing instead of an
' exception.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System

Public Class clsRptKeyFinancialData
    Inherits clsData
    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the lookups are initialised, and shown as the
    ''' from-period label text.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' The base-class overrides assign nothing, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the screen's work is done by the overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Points the group and entity lookups at their master tables in pieces (select, where, order,
    ''' display column), then fills the from-period lookup through the shared helper. Exceptions go
    ''' to the global error handler instead of being returned to the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboGroup As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, _
                                    ByRef lblFromPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                ' ReturnValue names the column the lookup displays, so both lookups show
                ' Description while still carrying their code columns.
                .ReturnValue = "Description"
            End With
            'Entity Lookup
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' The label text is the transaction year type captured above, and the private period
            ' validation later uses this label's text in its error message.
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Binds the group's key financial items to the grid and appends an unbound "Select" checkbox
    ''' column. gf_Validate counts that column by name, so renaming it breaks validation. The hidden
    ''' code and report-type columns stay on each row for whoever reads the chosen item.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'Initialisation du DataGridView
            'Add select as checkbox
            Dim col As New DataGridViewCheckBoxColumn()
            With col
                .HeaderText = "Select"
                .Name = "Select"
                ' With ThreeState off, a cell holds True, False or Nothing before first use, and
                ' CBool turns each of these into a plain yes or no during validation.
                .ThreeState = False
                .ReadOnly = False
            End With
            Dim strquerry As String
            strquerry = "SELECT Fin_BI_KeyFinancial_Item_Code, Code, Description, BI_KeyFinan_Rpt_Type FROM M_BI_KeyFinancial_Item_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            Dim ds As DataSet = clsConnection.gf_ExecuteDataset(strquerry)
            With dgObject
                .DataSource = ds.Tables(0)

                .Columns("Fin_BI_KeyFinancial_Item_Code").Visible = False
                .Columns("BI_KeyFinan_Rpt_Type").Visible = False

                .Columns("Code").HeaderText = "Code"
                .Columns("Code").ReadOnly = True

                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True

                ' Added after DataSource is set, so the checkbox column appears after all the
                ' bound columns.
                .Columns.Add(col)

                .Columns("Select").Width = 70
            End With
        Catch ex As Exception
            ' A failed query or a missing column name lands here, leaving the grid partly
            ' configured.
            gf_IntializeForm = False
        End Try
    End Function
    ''' <summary>
    ''' Preselects a year in the year lookup. When blnIsFrom is True it uses the group's earliest
    ''' fiscal year; otherwise it uses clsData.CurrentYear. The lookup lists each year that has
    ''' periods, together with that year's highest period code.
    ''' </summary>
    Public Function gf_IntializeYearLookUp(ByRef objPeriod As DrateTix.FMerge_LookUp, ByRef blnIsFrom As Boolean) As Boolean
        Try
            Dim strFiscalYear As String = ""
            Dim strYearCode As String = ""
            Dim dsPeriod As New DataSet
            If blnIsFrom = True Then

                ' The subquery finds the group's minimum StartDate, and the outer query returns
                ' the year starting on it. If two years share that date, Rows(0) decides which one
                ' is used.
                strFiscalYear = "SELECT FiscalYear FROM M_Year WITH (NOLOCK)" & _
                                " WHERE GroupCode = '" & clsData.GroupId & "' AND StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
                                "                                                              WHERE GroupCode = '" & clsData.GroupId & "')"
                dsPeriod = clsConnection.gf_ExecuteDataset(strFiscalYear)
                With dsPeriod
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' When the group has no years, strYearCode stays empty and the
                                ' lookup gets no preselection value.
                                strYearCode = CStr(.Rows(0)("FiscalYear"))
                            End If
                        End With
                    End If
                End With
            Else
                strYearCode = clsData.CurrentYear
            End If

            With objPeriod
                .QuerryType = FMerge_LookUp.intQuerryType.Normal
                ' The leading semicolon ends any earlier statement, which T-SQL requires before
                ' WITH. Because the WHERE filters on B, the null-extended rows of the outer join
                ' are removed, so years without periods for the group drop out of the list.
                .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Period_Code)  AS   (" & _
                              "       SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code)" & _
                              "       FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON" & _
                              "            A.Fin_Year_Code = B.Fin_Year_Code" & _
                              "       WHERE B.GroupCode = '" & clsData.GroupId & "'" & _
                              "       GROUP BY A.Fin_Year_Code   )" & _
                              "SELECT D.Fin_Period_Code, C.Fin_Year_Code, FiscalYear FROM M_Year C WITH (NOLOCK) INNER JOIN tblTemp D ON C.Fin_Year_Code = D.Fin_Year_Code WHERE GroupCode = '" & clsData.GroupId & "'"
                .WhereClause = ""
                .ReturnValue = "FiscalYear"
                ' ReturnID receives the year together with the FiscalYear column name, so the
                ' lookup is set by fiscal year rather than by year code.
                .ReturnID(strYearCode, .ReturnValue)
            End With
        Catch ex As Exception
            gf_IntializeYearLookUp = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the checks in a fixed order: period range, year-to-period, group or entity, then report
    ''' format. It stops at the first failure, so the user sees one error at a time. Cleared error
    ''' markers from an earlier run are reset before any new marker is set.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboToPeriod As FMerge_LookUp, _
                                ByRef lblFromPeriod As Label, _
                                ByRef lblToPeriod As Label, _
                                ByRef cboYearToPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            'Validate Period Range
            If gf_Validate(ErrorProvider, cboFromPeriod, cboToPeriod, lblFromPeriod, lblToPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' The year-to-period lookup is only required while the form shows it.
            If cboYearToPeriod.Visible = True Then
                If cboYearToPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboYearToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' Either a group or an entity is enough; the error is raised only when both are blank,
            ' and it is attached to the group lookup.
            If cboGroup.Text.Trim = "" Then

                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            'Valdate report format list
            Dim nSelect As Integer = 0
            With dgReportList
                'check if only one row is selected
                For nRowCtr As Integer = 0 To .RowCount - 1
                    If CBool(.Rows(nRowCtr).Cells("Select").Value) Then
                        nSelect += 1
                    End If
                    .Rows(nRowCtr).Cells("Description").ErrorText = ""
                Next nRowCtr
            End With
            With dgReportList
                If .Rows.Count > 0 Then
                    ' Exactly one checked row is required: with 0 or 2 rows checked the error goes
                    ' on row 0's Description cell, while an empty grid gets an ErrorProvider error
                    ' instead.
                    If nSelect > 1 Or nSelect = 0 Then
                        .Rows(0).Cells("Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                        gf_Validate = False
                        Exit Function
                    End If
                Else
                    ErrorProvider.SetError(dgReportList, clsError.resourcesError.GetString("NoRptFormat"))
                    gf_Validate = False
                    Exit Function
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Requires both period lookups to be filled and the to-period's start date to be on or after
    ''' the from-period's. If either start date cannot be found, the range is rejected with the same
    ''' message. For example, labels "To Period" and "From Period" produce "To Period must be
    ''' greater than or equal to from period".
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, _
                                 ByRef cboToPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label, _
                                 ByRef lblToPeriod As Label) As Boolean
        Try
            Dim sFrom As String
            Dim sTo As String
            Dim strErrorMessage As String
            gf_Validate = True
            ErrorProvider.Clear()
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            sFrom = gf_RetrieveRecord(cboFromPeriod)
            sTo = gf_RetrieveRecord(cboToPeriod)
            strErrorMessage = lblToPeriod.Text & " must be greater than or equal to " & lblFromPeriod.Text.ToLower
            If sFrom <> "" And sTo <> "" Then
                ' Compares parsed dates, not the strings, so "05 Jan" correctly falls before "28
                ' Feb" even though text order would differ.
                If CDate(sFrom) > CDate(sTo) Then
                    ErrorProvider.SetError(cboToPeriod, strErrorMessage)
                    gf_Validate = False
                    Exit Function
                End If
            Else
                ErrorProvider.SetError(cboToPeriod, strErrorMessage)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Reads the period code from the lookup's selected row by column name and returns that
    ''' period's start date. SQL Server's CONVERT style 106 gives the "dd mon yyyy" form that CDate
    ''' parses in the caller. It returns "" when no row matches or on any error.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp) As String
        Try
            gf_RetrieveRecord = ""
            Dim dsTemp As New DataSet
            Dim strQuerry As String
            strQuerry = "SELECT CONVERT(CHAR(30), StartDate, 106) AS StartDate" & _
                        " FROM M_Period WITH (NOLOCK)" & _
                        " WHERE GroupCode = @GroupCode" & _
                        " AND Fin_Period_Code = @Fin_Period_Code"
            Dim sqlprmPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.NVarChar)
            ' Typed parameters keep the period code out of the SQL text; the group id is passed
            ' the same way on the next line.
            sqlprmPeriod.Value = CStr(cboPeriod.Text("Fin_Period_Code"))
            dsTemp = gf_ExecuteQueryDataset(strQuerry, New SqlParameter("@GroupCode", clsData.GroupId), sqlprmPeriod)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = CStr(.Rows(0).Item("StartDate"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the period lookup for the chosen year. It then preselects the current period when
    ''' called during load, or otherwise the latest period of that year. If no year is chosen, the
    ''' period lookup is left enabled and empty.
    ''' </summary>
    Public Function gf_InitializeYearToPeriodLookUp(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, ByRef bIsFromLoad As Boolean) As Boolean
        Try
            Dim strQuerry As String
            cboPeriodLookUp.Enabled = True
            ' Clearing first ensures a period from a previously chosen year never stays selected
            ' when the year changes.
            cboPeriodLookUp.Text = ""
            Dim dsPeriod As New DataSet
            If cboYearLookUp.Text.Trim <> "" Then
                'get period code
                Dim strYearCode As String
                strYearCode = cboYearLookUp.Text("Fin_Year_Code")
                With cboPeriodLookUp
                    .QuerryType = FMerge_LookUp.intQuerryType.Normal
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period A WITH (NOLOCK) " & _
                                 "INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code "
                    .WhereClause = "WHERE A.GroupCode = '" & clsData.GroupId & _
                                   "' AND B.Fin_Year_Code = '" & Replace(strYearCode, "'", "''") & "' "
                    ' Sorting numerically puts periods in the order 1, 2 … 10, 11, 12 instead of
                    ' the text order 1, 10, 11, 12, 2.
                    .OrderBy = "ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With
                'Period details
                strQuerry = "SELECT * FROM M_Period WITH (NOLOCK)" & _
                            " WHERE GroupCode = @GroupCode" & _
                            " AND Fin_Year_Code = @Fin_Year_Code" & _
                            " ORDER BY StartDate, Fin_Period_Code"
                Dim sqlprmYear As New SqlParameter("@Fin_Year_Code", SqlDbType.NVarChar)
                sqlprmYear.Value = strYearCode
                dsPeriod = gf_ExecuteQueryDataset(strQuerry, New SqlParameter("@GroupCode", clsData.GroupId), sqlprmYear)
                'If from load fill current period else fill last period
                If bIsFromLoad Then
                    ' The current period is matched by its FiscalPeriod number, whereas the other
                    ' branch matches by Fin_Period_Code.
                    cboPeriodLookUp.ReturnID(clsData.CurrentPeriod, "FiscalPeriod")
                Else
                    With dsPeriod
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Because the query orders by StartDate and then
                                    ' Fin_Period_Code, the last row is the year's latest period,
                                    ' with ties going to the higher code.
                                    cboPeriodLookUp.ReturnID(CStr(.Rows(.Rows.Count - 1).Item("Fin_Period_Code")), "Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Packs the user's selections into typed parameters for Finproc_Rpt_BI_KeyFinancialData and
    ''' returns its dataset. It returns Nothing if building the parameters or running the procedure
    ''' fails, so callers must check for Nothing.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef sFromFinPeriodCode As String, ByRef sToFinPeriodCode As String, _
                                     ByRef sEntityCode As String, ByRef sSubGroupCode As String, _
                                     ByRef intReportType As Integer, ByRef iReportID As Integer, _
                                     ByRef IsDetailEntityLevel As Boolean, ByRef IsDetailGrouping As Boolean, ByRef IsDetailAcc As Boolean, ByRef IsSubGroup As Boolean, ByRef sRangeDesc As String, ByRef sFinYearToPeriod As String) As DataSet
        Try
            Dim sqlprmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlprmSubGroup As New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            Dim sqlprmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlprmFinFromPeriodCode As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim sqlprmFinToPeriodCode As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlprmFinYearToPeriodCode As New SqlParameter("@FinYearToPeriod", SqlDbType.Int)
            Dim sqlprmReportType As New SqlParameter("@intReportType", SqlDbType.Int)
            Dim sqlprmRptFormat As New SqlParameter("@Fin_BI_KeyFinancial_Item_Code", SqlDbType.Int)
            Dim sqlprmIsDetailEntityLevel As New SqlParameter("@IsDetailEntityLevel", SqlDbType.Bit)
            Dim sqlprmIsDetailGrouping As New SqlParameter("@IsDetailGrouping", SqlDbType.Bit)
            Dim sqlprmIsDetailAcc As New SqlParameter("@IsDetailAcc", SqlDbType.Bit)
            Dim sqlprmIsSubGroup As New SqlParameter("@IsSubGroup", SqlDbType.Bit)
            Dim sqlprmRangeDesc As New SqlParameter("@RangeDesc", SqlDbType.NVarChar, 150)

            sqlprmGroup.Value = clsData.GroupId
            ' Sub group and entity are sent as alternatives: a non-empty sub group code sends the
            ' sub group with entity 0, otherwise entity is sent with sub group 0.
            If clsExtended.IsDBStrNull(sSubGroupCode) <> "" Then
                sqlprmSubGroup.Value = sSubGroupCode
                sqlprmEntity.Value = 0
            Else
                sqlprmSubGroup.Value = 0
                sqlprmEntity.Value = sEntityCode
            End If
            ' The period codes are strings given to Int parameters; a non-numeric code fails when
            ' the command runs, and the method then returns Nothing.
            sqlprmFinFromPeriodCode.Value = sFromFinPeriodCode
            sqlprmFinToPeriodCode.Value = sToFinPeriodCode
            ' A blank year-to-period is sent as 0, not as an empty string, which the Int parameter
            ' could not convert.
            If sFinYearToPeriod <> "" Then
                sqlprmFinYearToPeriodCode.Value = sFinYearToPeriod
            Else
                sqlprmFinYearToPeriodCode.Value = 0
            End If

            sqlprmReportType.Value = intReportType
            sqlprmRptFormat.Value = iReportID
            sqlprmIsDetailEntityLevel.Value = IsDetailEntityLevel
            sqlprmIsDetailGrouping.Value = IsDetailGrouping
            sqlprmIsDetailAcc.Value = IsDetailAcc
            sqlprmIsSubGroup.Value = IsSubGroup
            sqlprmRangeDesc.Value = sRangeDesc

            'execute store proc
            Dim dsTemp As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                   "Finproc_Rpt_BI_KeyFinancialData", _
                                                                                   sqlprmGroup, sqlprmSubGroup, _
                                                                                   sqlprmEntity, sqlprmFinFromPeriodCode, _
                                                                                   sqlprmFinToPeriodCode, sqlprmFinYearToPeriodCode, sqlprmReportType, sqlprmRptFormat, _
                                                                                   sqlprmIsDetailEntityLevel, _
                                                                                   sqlprmIsDetailGrouping, sqlprmIsDetailAcc, sqlprmIsSubGroup, sqlprmRangeDesc)
            gf_ProcessReport = dsTemp

        Catch ex As Exception
            gf_ProcessReport = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the highest period code in the same group, year and quarter as the given period. For
    ''' example, a to-period in a quarter with codes 7, 8 and 9 yields 9.
    ''' </summary>
    Public Function gf_ProcessQuarterMaxPeriod(ByRef sToPeriodCode As String) As String
        Try
            gf_ProcessQuarterMaxPeriod = ""
            Dim dsTemp As New DataSet
            Dim strQuerry As String
            strQuerry = "SELECT MAX(Fin_Period_Code) AS MaxPeriodCode" & _
                        " FROM M_Period A WITH (NOLOCK) INNER JOIN" & _
                        "      (SELECT GroupCode, Fin_Year_Code, Fin_Quater_Code" & _
                        " FROM M_Period WITH (NOLOCK)" & _
                        "       WHERE GroupCode = @GroupCode" & _
                        " AND Fin_Period_Code = @Fin_Period_Code) T" & _
                        " ON      A.GroupCode = T.GroupCode" & _
                        " And A.Fin_Year_Code = T.Fin_Year_Code" & _
                        " And A.Fin_Quater_Code = T.Fin_Quater_Code"

            Dim sqlprmPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.NVarChar)
            sqlprmPeriod.Value = sToPeriodCode
            ' If the period is not found, MAX still returns one row holding NULL. CStr on that
            ' value throws, which the Catch turns into "".
            dsTemp = gf_ExecuteQueryDataset(strQuerry, New SqlParameter("@GroupCode", clsData.GroupId), sqlprmPeriod)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ProcessQuarterMaxPeriod = CStr(.Rows(0)("MaxPeriodCode"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ProcessQuarterMaxPeriod = ""
        End Try
    End Function
    ''' <summary>
    ''' Runs a parameterised query on a new connection that is disposed after each call.
    ''' SqlDataAdapter.Fill opens and closes the connection itself. A SqlParameter can belong to
    ''' only one command, so callers build fresh parameters for every call. Exceptions are not
    ''' caught here and reach the caller's handler.
    ''' </summary>
    Private Function gf_ExecuteQueryDataset(ByVal strQuerry As String, ByVal ParamArray sqlParams() As SqlParameter) As DataSet
        Dim ds As New DataSet
        Using conn As New SqlConnection(clsConnection.strConnection)
            Using cmd As New SqlCommand(strQuerry, conn)
                cmd.Parameters.AddRange(sqlParams)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

End Class
