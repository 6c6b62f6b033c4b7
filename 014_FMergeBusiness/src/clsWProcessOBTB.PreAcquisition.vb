' Fills the grids and lookups used to review imported trial-balance rows for one entity, date and
' import type, and looks up account classifications. The two-lookup overload of
' gf_PreAcqInitialize sets up the selection and entity lookups. Values picked in those lookups
' then feed either the other gf_PreAcqInitialize overload, which binds a read-only grid to a
' summed SQL query, or gf_WizardAcqInitialize, which builds a fixed editable column layout and
' fills it from a stored procedure. gf_Forex_RetrievePreAcqBSAndPlItem loads an account-source
' mapping into a dataset, and gf_Forex_NewPreAcqBSAndPlItem then searches that dataset for one
' account source at a time. gf_CalculateEX passes entity, period, closing rate and journal code to
' a stored procedure. Every query and procedure call is scoped by the shared gCompanyCode, and
' every method sends exceptions to gclsError.gf_ErrorHandler.
Imports System.Data.SqlClient
Imports DrateTix.clsExtend
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsWProcessOBTB

#Region "Save and Retrieve used in forms frmWPreAcqOBTB frmWPreAcqOBTBItem "

#End Region

#Region "Methods for Forms "


    ''' <summary>
    ''' Returns True once the grid is bound, and False after the error handler runs. Imported rows
    ''' are matched to level-four accounts through Trx_COAMap on AccSource and EntityCode, then
    ''' grouped by account and rate, so duplicate imports for one account add up. For example, two
    ''' rows for the same account at rate 1.5 with debits 100 and 50 become a single row with Debit
    ''' 150. The same account at two different rates stays as two rows.
    ''' </summary>
    Public Function gf_PreAcqInitialize( _
    ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
    ByVal cboEntity As DrateTix.FMerge_LookUp, _
    ByVal dtDate As DateTimePicker, _
    ByVal sImportType As String, _
    ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp _
    ) As Boolean
        Try
            Dim dsImportedPreAcq As New DataSet
            Dim sMaxPeriod As String
            Dim iCnt As Integer
            Dim sSQLstring As String

            sMaxPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            dgvImportedPreAcq.Columns.Clear()


            ' CONVERT style 106 renders both sides as day, month and year with the time removed,
            ' so imports made at any time on the chosen day match. The date literal is built with
            ' the invariant culture, so the month abbreviation is in English whatever the user's
            ' locale. Each free-text value has its single quotes doubled before it is placed in
            ' the string. SubGroupCode must be null or '0'.
            sSQLstring = "SELECT A.Fin_COA_Code, COA_Code, A.Description, " & _
                        "SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, " & _
                        "       ISNULL(Forex_ImportRate,0) AS Forex_ImportRate, SUM(ISNULL(Forex_ImportDebit,0)) AS Forex_ImportDebit, " & _
                        "       SUM(ISNULL(Forex_ImportCredit,0)) AS Forex_ImportCredit, C.AccSource " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) " & _
                        "ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "     INNER JOIN Trx_PreAcq_TBImport C WITH (NOLOCK) ON B.AccSource = C.AccSource And B.EntityCode = C.EntityCode" & _
                        " WHERE B.GroupCode = '" & gCompanyCode & "' AND " & _
                        "      ISNULL(B.EntityCode, 0) = ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', 0) AND " & _
                        "      ISNULL(B.SubGroupCode, 0) = '0' AND A.GroupCode = '" & gCompanyCode & "' AND " & _
                        "      C.GroupCode = '" & gCompanyCode & "' AND " & _
                        "      ISNULL(C.EntityCode , 0) = ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', 0) AND " & _
                        "      ISNULL(C.SubGroupCode, 0) = '0' AND " & _
                        "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                        "      PreAcqType='" & Replace(sImportType, "'", "''") & "' AND Fin_Period_Code=" & gf_Period(dtDate.Value) & " AND " & _
                        "      C.EntityHistoryCode='" & Replace(cboEntityInvestInfo.Text("InvestingCompanyCode"), "'", "''") & "'" & _
                        " GROUP BY A.Fin_COA_Code, COA_Code, A.Description, ISNULL(Forex_ImportRate,0), C.AccSource"

            dsImportedPreAcq = gf_NewExecuteDataset(sSQLstring)

            With dsImportedPreAcq
                ' When no table comes back, the loop is skipped and the Tables(0) access at the
                ' binding step throws. The method then returns False through the handler.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                With .Rows(iCnt)
                                    ' The query wraps the rate in ISNULL, so CDbl never sees
                                    ' DBNull here. Each rate is passed through
                                    ' FinmergeExRateDecimalFormat before binding, which sets the
                                    ' precision the grid shows.
                                    .Item("Forex_ImportRate") = gf_NumBoxFormatNumber(Format(CDbl(.Item("Forex_ImportRate")), FinmergeExRateDecimalFormat))
                                End With
                            Next

                        End If
                    End With
                End If
            End With

            With dgvImportedPreAcq
                ' Setting DataSource auto-generates one column per query alias. The name lookups
                ' below depend on those aliases, so renaming a column in the SQL makes them throw
                ' and the method return False.
                .Columns.Clear()
                .DataSource = dsImportedPreAcq.Tables(0)
                .Refresh()
                .Columns("COA_Code").HeaderText = "Account Code"
                .Columns("Description").HeaderText = "Description"
                .Columns("Debit").HeaderText = "TB Debit"
                .Columns("Credit").HeaderText = "TB Credit"
                .Columns("Forex_ImportRate").HeaderText = "Exchange Rate"
                .Columns("Forex_ImportDebit").HeaderText = "Debit"
                .Columns("Forex_ImportCredit").HeaderText = "Credit"

                .Columns("COA_Code").Width = 50
                .Columns("Description").Width = 160
                .Columns("Debit").Width = 50
                .Columns("Credit").Width = 50
                .Columns("Forex_ImportRate").Width = 50
                .Columns("Forex_ImportDebit").Width = 50
                .Columns("Forex_ImportCredit").Width = 50
                ' AccSource and Fin_COA_Code stay in the bound table but are hidden, so callers
                ' can still read them from the rows.
                .Columns("AccSource").Visible = False
                .Columns("Fin_COA_Code").Visible = False

                ' The trial-balance amounts use the decimal format, while the converted amounts
                ' below use the integer format.
                .Columns("Debit").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns("Credit").DefaultCellStyle.Format = FinmergeDecimalFormat

                .Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Forex_ImportDebit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Forex_ImportCredit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .AllowUserToAddRows = False
                .ReadOnly = True
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Loads, for the company and the given entity, each mapped AccSource with its level-one Type
    ''' and COA_LevelOne_Code by walking level three to four, level two, the map and level one. The
    ''' result comes back through the ByRef dsForex. If an error occurs, dsForex keeps whatever it
    ''' held before. Only map rows whose SubGroupCode is null or 0 count.
    ''' </summary>
    Public Sub gf_Forex_RetrievePreAcqBSAndPlItem(ByRef sEntityCode As String, ByRef dsForex As DataSet)
        Dim sSQLString As String

        Try
            sSQLString = "SELECT E.Type, COA_LevelOne_Code, AccSource " & _
                              "FROM M_COA_LevelThree A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                              "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                              "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON A.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                              "     INNER JOIN Trx_COAMap D WITH (NOLOCK) ON B.Fin_COA_Code = D.Fin_COA_Code " & _
                              "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code " & _
                              "WHERE D.GroupCode='" & gCompanyCode & "' AND ISNULL(D.SubGroupCode,0)=ISNULL(0,0) AND " & _
                              "      ISNULL(D.EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "' , 0) AND " & _
                              "      ISNULL(B.GroupCode,0)=ISNULL('" & gCompanyCode & "', 0) AND " & _
                              "      ISNULL(A.GroupCode,0)=ISNULL('" & gCompanyCode & "', 0) AND " & _
                              "      ISNULL(C.GroupCode,0)=ISNULL('" & gCompanyCode & "', 0) AND " & _
                              "      ISNULL(E.GroupCode,0)=ISNULL('" & gCompanyCode & "', 0)"

            dsForex = gf_NewExecuteDataset(sSQLString)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Type of the first row in dsForex whose AccSource matches, and writes that row's
    ''' COA_LevelOne_Code into LevelOneCode. With no match or an empty table, it returns an empty
    ''' string and leaves LevelOneCode untouched, so callers must preset it. A Nothing dataset
    ''' throws at .Tables, and the method returns an empty string.
    ''' </summary>
    Public Function gf_Forex_NewPreAcqBSAndPlItem(ByRef dsForex As DataSet, ByRef sAccSource As String, ByRef LevelOneCode As Integer) As String
        Dim dtrow() As DataRow
        Dim sLevelOneType As String
        Dim sFilter As String

        Try
            sLevelOneType = ""
            With dsForex
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFilter = sAccSource
                            ' Single quotes are doubled because DataTable.Select parses the filter
                            ' as an expression with quoted string literals. For example, O'Neil
                            ' becomes AccSource = 'O''Neil'.
                            sFilter = sFilter.Replace("'", "''")
                            dtrow = .Select("AccSource = '" & sFilter & "'")

                            ' If an AccSource is mapped more than once, only the first matching
                            ' row is used.
                            If dtrow.Length > 0 Then
                                sLevelOneType = dtrow(0).Item("Type")
                                LevelOneCode = dtrow(0).Item("COA_LevelOne_Code")
                            End If
                        End If
                    End With
                End If
            End With
            Return sLevelOneType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Always rebuilds the same nine columns. Only when dtDate is supplied does it go on to fill
    ''' them. When dtDate is Nothing, it exits before any result is assigned, so it returns False
    ''' with an empty, laid-out grid. The column indexes 0 to 8 set here are the ones the fill loop
    ''' writes to.
    ''' </summary>
    Public Function gf_WizardAcqInitialize( _
    ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
    ByRef cboEntity As DrateTix.FMerge_LookUp, _
    Optional ByRef dtDate As DateTimePicker = Nothing, _
    Optional ByRef sImportType As String = "", _
    Optional ByRef dblRate As Double = 0, _
    Optional ByRef sSelectType As String = "", Optional ByRef sEntityHistoryCode As String = "" _
    ) As Boolean
        Try
            Dim dsImportedPreAcq As New DataSet
            Dim ParamCode As SqlParameter
            Dim ParamEntityCode As SqlParameter
            Dim ParamEntityHistoryCode As SqlParameter
            Dim ParamDate As SqlParameter
            Dim ParamIntFinPeriodCode As SqlParameter
            Dim ParamPreAcqType As SqlParameter
            Dim ParamParamSelectType As SqlParameter
            Dim sSPName As String
            Dim dtrow As DataGridViewRow
            Dim iCnt As Integer
            Dim sMaxPeriod As String

            sMaxPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            With dgvImportedPreAcq
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths scale with header length. For example, "Account Code" has 12 characters,
                ' and 12 × 10 gives 120 pixels.
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                ' Both the code and description columns carry Fin_COA_Code as their tag, and the
                ' fill loop also puts Fin_COA_Code into each cell's Tag. This keeps the internal
                ' key with the displayed code and text.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                .Columns(2).Width() = Len(.Columns(2).HeaderText) * 18
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                .Columns(3).Width() = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width() = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width() = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' The converted Debit and Credit columns are read-only, while the trial-balance
                ' amounts and the rate remain editable.
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width() = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width() = Len(.Columns(0).HeaderText) * 10
                ' Type and level-one code are hidden but kept on every row, so later steps can
                ' read the classification without another lookup.
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width() = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                .Columns(8).Name = "COA_LevelOne_Code"

            End With

            If dtDate Is Nothing Then

                Exit Function
            End If

            sSPName = "Movement_AcquisitionTB_Select_ForWizard"

            ' The date goes to the procedure as text in dd MMM yyyy form, and @FinPeriodCode is
            ' worked out from that same date by gf_Period. The entity code is the
            ' Fin_Entity_Main_Code column of the current lookup selection.
            ParamCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ParamDate = New SqlParameter("@sTrxDate", SqlDbType.NVarChar, 100)
            ParamPreAcqType = New SqlParameter("@sPreAcqType", SqlDbType.NVarChar, 100)
            ParamIntFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ParamParamSelectType = New SqlParameter("@sSelectType", SqlDbType.NVarChar, 50)
            ParamEntityHistoryCode = New SqlParameter("@sEntityHistoryCode", SqlDbType.NVarChar, 100)

            ParamCode.Value = gCompanyCode
            ParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ParamDate.Value = Format(dtDate.Value, "dd MMM yyyy")
            ParamPreAcqType.Value = sImportType
            ParamIntFinPeriodCode.Value = gf_Period(dtDate.Value)
            ParamParamSelectType.Value = sSelectType
            ParamEntityHistoryCode.Value = sEntityHistoryCode
            dsImportedPreAcq = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, _
                                                                            ParamCode, ParamEntityCode, _
                                                                            ParamDate, ParamPreAcqType, _
                                                                            ParamIntFinPeriodCode, _
                                                                            ParamParamSelectType, _
                                                                            ParamEntityHistoryCode _
                                                                            )

            With dsImportedPreAcq
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all rows in one call and then fills them by index. This works
                            ' because the rows were cleared earlier, so indexes 0 to Count-1 line
                            ' up with the result rows.
                            dgvImportedPreAcq.Rows.Add(.Rows.Count)
                            For iCnt = 0 To .Rows.Count - 1
                                dtrow = dgvImportedPreAcq.Rows(iCnt)
                                With .Rows(iCnt)
                                    dtrow.Cells(0).Value = .Item("COA_Code")
                                    dtrow.Cells(1).Value = .Item("Description")

                                    dtrow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dtrow.Cells(1).Tag = .Item("Fin_COA_Code")

                                    dtrow.Cells(2).Value = .Item("Debit")
                                    ' The trial-balance amounts and the converted amounts go
                                    ' through the same formatter but with different flags, True
                                    ' here and False for columns 5 and 6.
                                    dtrow.Cells(2).Value = clsExtended.FormatNumber(dtrow.Cells(2).Value, True)
                                    dtrow.Cells(3).Value = .Item("Credit")
                                    dtrow.Cells(3).Value = clsExtended.FormatNumber(dtrow.Cells(3).Value, True)

                                    dtrow.Cells(4).Value = .Item("Forex_ImportRate")
                                    dtrow.Cells(4).Value = gf_NumBoxFormatNumber(Format(CDbl(dtrow.Cells(4).Value), FinmergeExRateDecimalFormat))
                                    dtrow.Cells(5).Value = .Item("Forex_ImportDebit")
                                    dtrow.Cells(5).Value = clsExtended.FormatNumber(dtrow.Cells(5).Value, False)
                                    dtrow.Cells(6).Value = .Item("Forex_ImportCredit")
                                    dtrow.Cells(6).Value = clsExtended.FormatNumber(dtrow.Cells(6).Value, False)

                                    ' Value and Tag both hold the classification, so the hidden
                                    ' lookup cells keep the key and the shown value the same.
                                    dtrow.Cells(7).Value = .Item("Type")
                                    dtrow.Cells(7).Tag = .Item("Type")

                                    dtrow.Cells(8).Value = .Item("COA_LevelOne_Code")
                                    dtrow.Cells(8).Tag = .Item("COA_LevelOne_Code")

                                End With
                            Next
                            ' After loading, no row is left selected.
                            dgvImportedPreAcq.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With
            ' Lets the user append rows to the filled grid, unlike the read-only overload. This is
            ' reached only when dtDate was given.
            dgvImportedPreAcq.AllowUserToAddRows = True
            gf_WizardAcqInitialize = True
        Catch ex As Exception
            ' The exception is passed to the error handler and the result is False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_WizardAcqInitialize = False
        End Try

    End Function

    ''' <summary>
    ''' Only sets up the two lookups: their connection, query text, filter and return column. The
    ''' selection lookup lists distinct date and import-type pairs with each type's description from
    ''' M_SystemParameter. Because the date is trimmed to its style-106 text, several imports made
    ''' on one day collapse into one entry per type.
    ''' </summary>
    Public Function gf_PreAcqInitialize(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboSelection As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboSelection
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT LTRIM(RTRIM(CONVERT(CHAR(25),Trx_Date, 106))) " + _
                             "AS Trx_Date, PreAcqType, Description FROM Trx_PreAcq_TBImport WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) " + _
                             "ON PreAcqType = ParameterID "
                ' This applies the same null-or-'0' SubGroupCode rule as the grid query, so the
                ' lookup offers only dates that query can load.
                .WhereClause = "WHERE GroupCode= '" & gCompanyCode & "' AND ISNULL(SubGroupCode, 0) = '0' "
                .ReturnValue = "Trx_Date"
            End With

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' The entity lookup shows and returns Description. The other methods read the
                ' entity key through Text("Fin_Entity_Main_Code").
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With


            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


    Public Function gf_CalculateEX(ByRef sEntityCode As String, ByRef Fin_PeriodCode As String, ByRef txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal sFinJournalCode As String) As Boolean
        Dim ParamFinGroup As SqlParameter
        Dim ParamFinImportType As SqlParameter
        Dim ParamCurClosingRate As SqlParameter
        Dim ParamFinEntity As SqlParameter
        Dim ParamFinfromPeriod As SqlParameter
        Dim sSPname As String

        Try
            'Pass to Stored Procedure
            sSPname = "Movement_ExchangedForex_OpeningTB"
            ParamFinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            ParamFinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            ParamFinfromPeriod = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            ParamCurClosingRate = New SqlParameter("@ForexClosingRate", SqlDbType.Decimal)
            ParamFinImportType = New SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)

            ParamFinGroup.Value = gCompanyCode
            ParamFinEntity.Value = sEntityCode
            ParamFinfromPeriod.Value = Fin_PeriodCode
            ParamCurClosingRate.Value = txtCurClosingRate.Text()
            ParamFinImportType.Value = sFinJournalCode

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPname, ParamFinGroup, _
                                                    ParamFinEntity, ParamFinfromPeriod, _
                                                    ParamCurClosingRate, ParamFinImportType)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

End Class
