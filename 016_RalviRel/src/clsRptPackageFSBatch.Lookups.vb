' Fills the controls of a financial-statement batch report screen. One part is a period lookup
' whose query and preset value depend on the chosen year and the transaction year type. Another is
' a summary grid built from a stored procedure result, with progress, status, select and go-to
' columns added. The last is an output file name built from the prefix and suffix boxes. Each
' function changes the controls it receives by reference in place, and the two database-backed
' functions scope their queries by GroupId.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox


Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Rebuilds the period lookup for the year shown in cboYearLookUp and then presets its value.
    ''' bIsFrom chooses From or To behaviour, and bIsFromLoad marks the initial load. bIsFY becomes
    ''' True when the chosen year equals sFirstYearCode. In that case the box is set to the latest
    ''' period and locked. If the year box is blank, the lookup is only enabled and cleared.
    ''' </summary>
    Public Function gf_InitializePeriodLookUp(ByRef cboYearLookUp As FMerge_LookUp, ByRef cboPeriodLookUp As FMerge_LookUp, ByRef bIsFrom As Boolean, ByRef bIsFromLoad As Boolean, ByRef sTransactionYearType As String, ByRef sFirstYearCode As String) As Boolean
        Try
            ' Re-enables and clears first, because an earlier call for the first year may have
            ' disabled the box and left a stale value.
            cboPeriodLookUp.Enabled = True
            cboPeriodLookUp.Text = ""
            Dim ds As New DataSet
            Dim iLastPeriod As Integer
            Dim sYearCode As String
            Dim bIsFY As Boolean = False
            If cboYearLookUp.Text.Trim <> "" Then
                ' The year code comes from the year lookup's Fin_Year_Code column, not from its
                ' displayed text.
                sYearCode = cboYearLookUp.Text("Fin_Year_Code")
                If sYearCode = sFirstYearCode Then
                    bIsFY = True
                End If
                ' Doubles single quotes so the year code fits inside the quoted SQL literals
                ' below, for example O'X becomes O''X.
                Dim sSafeYearCode As String = Replace(sYearCode, "'", "''")
                With cboPeriodLookUp
                    .ConnectionString = FMergeBusiness.clsConnection.strConnection
                    ' load period by year type
                    If sTransactionYearType = "Year" Then
                        ' In Year mode, the CTE takes the highest Fin_Period_Code per year for the
                        ' group. The outer query then returns one row for the chosen year, with
                        ' FiscalYear as the value the lookup hands back. For example, periods 1 to
                        ' 12 give a single row carrying 12.
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Period_Code)  " _
                                & " AS      " _
                                & "(          " _
                                & "    SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode          " _
                                & "    FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON               " _
                                & "         A.Fin_Year_Code = B.Fin_Year_Code          " _
                                & "    WHERE B.GroupCode = '" & GroupId & "'          " _
                                & "   GROUP BY A.Fin_Year_Code      " _
                                & ") SELECT B.Fin_Period_Code, A.Fin_Year_Code, FiscalYear " _
                                & "FROM M_Year A WITH (NOLOCK) INNER JOIN tblTemp B ON A.Fin_Year_Code = B.Fin_Year_Code " _
                                & "WHERE GroupCode = '" & GroupId & "'" _
                                & " AND A.Fin_Year_Code = '" & sSafeYearCode & "'"
                        .WhereClause = ""
                        .ReturnValue = "FiscalYear"
                        .OrderBy = ""
                    ElseIf sTransactionYearType = "Quarter" Then
                        ' In Quarter mode, grouping by year and quarter gives one row per quarter
                        ' carrying its highest period code. For example, quarter 2 holding periods
                        ' 4, 5 and 6 yields 6. The lookup returns Fin_Quater_Code.
                        .SetQuerry = ";WITH tblTemp(Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code)  " _
                                & " AS      " _
                                & "(          " _
                                & "    SELECT A.Fin_Year_Code, B.Fin_Quater_Code, " _
                                & "           MAX(B.Fin_Period_Code) AS MaxFinPeriodCode          " _
                                & "    FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON               " _
                                & "         A.Fin_Year_Code = B.Fin_Year_Code          " _
                                & "    WHERE B.GroupCode = '" & GroupId & "'          " _
                                & "   GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code      " _
                                & ") SELECT B.Fin_Period_Code, B.Fin_Quater_Code " _
                                & "FROM M_Year A WITH (NOLOCK) INNER JOIN tblTemp B ON A.Fin_Year_Code = B.Fin_Year_Code " _
                                & "WHERE A.GroupCode = '" & GroupId & "'" _
                                & " AND A.Fin_Year_Code = '" & sSafeYearCode & "'"
                        .WhereClause = ""
                        .ReturnValue = "Fin_Quater_Code"
                        .OrderBy = ""
                    Else
                        ' Period mode splits the query into base, WhereClause and OrderBy. Casting
                        ' FiscalPeriod to INT makes "10" sort after "9" instead of after "1".
                        .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod " _
                                   & "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code "
                        .WhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND B.Fin_Year_Code = '" & sSafeYearCode & "' "
                        .OrderBy = "ORDER BY CAST(FiscalPeriod AS INT)"
                        .ReturnValue = "FiscalPeriod"
                    End If
                End With
                ' This separate raw period list is ordered by StartDate, so its last row is the
                ' chronologically latest period of the year. The presets below rely on that row.
                Dim sPeriodSQL As String = "SELECT * FROM M_Period WITH (NOLOCK)" _
                                            & " WHERE GroupCode = '" & GroupId & "'" _
                                            & " AND Fin_Year_Code = '" & sSafeYearCode & "'" _
                                            & " ORDER BY StartDate"
                ' load a period when start, set a period is the last period of year.
                ds = gf_ExecuteDataset(sPeriodSQL)
                ' For the From box, the initial load always picks a default. Later calls, such as
                ' a year change, preset a value only for the first year.
                If bIsFrom = True Then
                    If bIsFromLoad = True Then
                        With ds
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' For the first year, or in Year mode, the latest period
                                        ' by StartDate is chosen.
                                        If bIsFY = True Then
                                            cboPeriodLookUp.ReturnID(CStr(.Rows(.Rows.Count - 1)("Fin_Period_Code")), "Fin_Period_Code")
                                        ElseIf sTransactionYearType = "Year" Then
                                            cboPeriodLookUp.ReturnID(CStr(.Rows(.Rows.Count - 1)("Fin_Period_Code")), "Fin_Period_Code")
                                        ElseIf sTransactionYearType = "Quarter" Then
                                            ' In Quarter mode, Compute takes the smallest quarter
                                            ' code across the year's periods. Quarters 1 to 4 give
                                            ' 1, which is selected through the Fin_Quater_Code
                                            ' column.
                                            iLastPeriod = Convert.ToInt32(.Compute("MIN(Fin_Quater_Code)", String.Empty))
                                            cboPeriodLookUp.ReturnID(CStr(iLastPeriod), "Fin_Quater_Code")
                                        Else
                                            ' In period mode, the smallest Fin_Period_Code of the
                                            ' year is selected, so the From box starts at the
                                            ' year's first period.
                                            iLastPeriod = Convert.ToInt32(.Compute("MIN(Fin_Period_Code)", String.Empty))
                                            cboPeriodLookUp.ReturnID(CStr(iLastPeriod), "Fin_Period_Code")
                                        End If
                                    End If
                                End With
                            End If
                        End With
                    Else
                        ' After the initial load, the From box changes only when the first year is
                        ' chosen, and then it is set to the latest period.
                        If bIsFY = True Then
                            With ds
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            cboPeriodLookUp.ReturnID(CStr(.Rows(.Rows.Count - 1)("Fin_Period_Code")), "Fin_Period_Code")
                                        End If
                                    End With
                                End If
                            End With
                        End If
                    End If
                End If

                ' load period for check period
                If bIsFrom = False Then
                    ' On load, the To box is set from CurrentYear, CurrentQuarter or
                    ' CurrentPeriod. Each is matched against the same column that the mode's
                    ' lookup returns.
                    If bIsFromLoad Then
                        If sTransactionYearType = "Year" Then
                            cboPeriodLookUp.ReturnID(CurrentYear, "FiscalYear")
                        ElseIf sTransactionYearType = "Quarter" Then
                            cboPeriodLookUp.ReturnID(CurrentQuarter, "Fin_Quater_Code")
                        Else
                            cboPeriodLookUp.ReturnID(CurrentPeriod, "FiscalPeriod")
                        End If
                    Else
                        ' After load, the To box mirrors the From rule and presets the latest
                        ' period only for the first year.
                        If bIsFY = True Then
                            With ds
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            cboPeriodLookUp.ReturnID(CStr(.Rows(.Rows.Count - 1)("Fin_Period_Code")), "Fin_Period_Code")
                                        End If
                                    End With
                                End If
                            End With
                        End If
                    End If
                End If
                ' Locks the period box on the preset latest period for the first year. The next
                ' call unlocks it at the top.
                If bIsFY = True Then
                    cboPeriodLookUp.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any failure is passed to the shared error handler, leaving the lookup as far as it
            ' got.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds the group's rows from Finproc_Rpt_Package_FS_Batch_IniDGV to the grid, then inserts
    ''' four screen-only columns at fixed positions. The result set must contain RowCode, TabCode,
    ''' TabDesc, Description and WsDesc, because they are addressed by name. At least five columns
    ''' are needed, because the insert at index 5 requires them.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'Add button into Datagridview
            Dim GoTo_column As New DataGridViewButtonColumn

            With GoTo_column
                .HeaderText = "Go to"
                .Text = "Go to"
                ' Every button shows "Go to" instead of a bound cell value.
                .UseColumnTextForButtonValue = True
                ' An empty DataPropertyName keeps the button column unbound, so rebinding does not
                ' try to fill it.
                .DataPropertyName = ""
            End With

            'Add data into Datagridview
            Dim ds As DataSet
            ' The group code is sent as an Int parameter, unlike the string-built lookup queries.
            Dim Group_Code As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim sSp1 As String = "Finproc_Rpt_Package_FS_Batch_IniDGV"
            Group_Code.Value = GroupId

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSp1, Group_Code)
            ' Clearing before binding stops the columns inserted on an earlier call from piling up
            ' when the grid is initialised again.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()
                ' RowCode and TabCode are hidden but stay in the bound rows for code that reads
                ' them.
                .Columns("RowCode").Visible = False
                .Columns("TabCode").Visible = False
                .Columns("TabDesc").HeaderText = "Tab"
                .Columns("TabDesc").ReadOnly = True
                ' Beige backgrounds mark the read-only descriptive columns.
                .Columns("TabDesc").DefaultCellStyle.BackColor = Drawing.Color.Beige
                .Columns("Description").HeaderText = "Report"
                .Columns("Description").ReadOnly = True
                .Columns("Description").DefaultCellStyle.BackColor = Drawing.Color.Beige
                .Columns("WsDesc").HeaderText = "Worksheet Name"
                'Add Textbox column into Datagridview
                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                ' The Progress column lands at index 5, right after the first five bound columns.
                ' Any further bound columns shift to the right.
                .Columns(5).HeaderText = "Progress"
                .Columns(5).Name = "Progress"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Status"
                .Columns(6).Name = "Status"
                .Columns(6).ReadOnly = True


                ' Select is the only inserted column left editable, so the user can tick rows.
                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns(7).HeaderText = "Select"
                .Columns(7).Name = "Select"

                'Add Button into Datagridview
                .Columns.Insert(8, GoTo_column) 'add column
                ' Naming the inserted columns lets the width settings below, and any handlers,
                ' find them by name rather than by position.
                .Columns(8).Name = "GoTo" 'Change header name


                ' Widths are set by name after all inserts, so they stay correct however the
                ' insert positions shift.
                .Columns("TabDesc").Width = 80
                .Columns("Description").Width = 160
                .Columns("WsDesc").Width = 100
                .Columns("Progress").Width = 90
                .Columns("Status").Width = 200
                .Columns("Select").Width = 80
                .Columns("GoTo").Width = 50
            End With
            ' Hiding row headers keeps the first visible column flush with the grid's edge.
            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the output file name around the fixed base "Reporting Pack 1". A prefix "ABC" with a
    ''' suffix "Q1" gives "ABC - Reporting Pack 1 - Q1". A blank prefix with the suffix "Q1" gives
    ''' "Reporting Pack 1 - Q1". Both blank gives the base alone.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtPrefix As DrateTix.FMerge_TextBox, ByRef txtSuffix As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim filename As String = "Reporting Pack 1"

            ' The prefix passes through IsDBStrNull before both the test and the join, while the
            ' suffix is only trimmed.
            If IsDBStrNull(txtPrefix.Text.Trim) <> "" Then
                filename = IsDBStrNull(txtPrefix.Text.Trim) & " - " & filename
            End If
            If txtSuffix.Text.Trim <> "" Then
                filename = filename & " - " & txtSuffix.Text.Trim
            End If
            ' If an exception is raised before this line, txtFileName keeps its old text and
            ' nothing is reported.
            txtFileName.Text = filename
        Catch ex As Exception
        End Try

    End Function

End Class
