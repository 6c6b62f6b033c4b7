' Checks journal lines against the group's unclassified and unallocated segment rules, and fills
' the wizard's journal picker grid. The three segment checks apply one rule: an account whose
' segment flag is 'FALSE' must use the group's unclassified code, and an account of the listed
' account types whose flag is 'TRUE' must use the unallocated code. gf_CheckDSUncUna applies that
' rule to a dataset that is already loaded, such as the account table that gf_Validate reads once
' before its row loop. gf_CheckUnClassifiedUnallocated queries the database for one account, and
' gf_AdvanceCheckUnClassifiedUnallocated checks every grid line at once. The public wizard loaders
' each build a journal query and pass the result to the private gf_WizardJournalInitialize
' overload, which binds the grid and adds a Select check box column.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsJournalEntry
    Inherits clsData

    ''' <summary>
    ''' Checks every grid line for one segment column in a single query. Results reach the caller
    ''' only through the cells' ErrorText, the intCheck count and flags written into ArrayCOACOde,
    ''' because every assignment to the return value is False. sFinCOACode is placed inside IN (...)
    ''' as written, so it must already be a SQL list of account codes.
    ''' </summary>
    Public Function gf_AdvanceCheckUnClassifiedUnallocated(ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean, _
                                                           ByRef ArrayCOACOde(,) As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                                           ByRef intCheck As Integer) As Object
        Try
            gf_AdvanceCheckUnClassifiedUnallocated = False

            Dim strFinSQL As String = ""
            Dim strFinCode As String = ""
            Dim strSQL As String = ""
            Dim strTableName As String = ""
            Dim strError As String = ""

            ' Column 4 is checked against industries. Columns 5 and 6 are both checked against
            ' countries, so the same country code is expected in either of them.
            If intClickColumn = 4 Then
                strFinCode = "Fin_IndustriesCode"
                strTableName = "M_Industries"
                strSQL = "Industry"
            Else
                strFinCode = "Fin_CountryCode"
                strTableName = "M_Country"
                strSQL = "Country"
            End If

            ' The join on the group profile's Unclassified or Unallocated column brings the
            ' expected code into each result row, under the strFinCode column name. Each returned
            ' account therefore carries the value its line must hold.
            If blnUnClassified = True Then
                strFinSQL = "SELECT M_COA_LevelFour.*, " & strFinCode & " " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode INNER JOIN " & _
                            "M_GroupProfile_Extra WITH (NOLOCK) ON M_COA_LevelFour.GroupCode = M_GroupProfile_Extra.GroupCode INNER JOIN " & _
                            strTableName & " WITH (NOLOCK) ON M_GroupProfile_Extra.Unclassified" & strSQL & " = " & strTableName & "." & strFinCode & " " & _
                            "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code IN (" & sFinCOACode & ") AND " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                ' Unclassified applies only to accounts whose flag for the clicked column is
                ' 'FALSE'. Any column other than 4, 5 or 6 leaves the statement ending in AND.
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 5 : strFinSQL &= "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 6 : strFinSQL &= "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select

                strError = "InvalidUnclassifiedCOA"
            Else
                ' Unallocated needs both a 'TRUE' flag and an account type in the fixed list. This
                ' matches the filter that gf_CheckUnClassifiedUnallocated and gf_CheckDSUncUna
                ' use.
                strFinSQL = "SELECT M_COA_LevelFour.*, " & strFinCode & " " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode INNER JOIN " & _
                            "M_AccountType WITH (NOLOCK) ON M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode INNER JOIN " & _
                            "M_GroupProfile_Extra WITH (NOLOCK) ON M_COA_LevelFour.GroupCode = M_GroupProfile_Extra.GroupCode INNER JOIN " & _
                            strTableName & " WITH (NOLOCK) ON M_GroupProfile_Extra.Unallocated" & strSQL & " = " & strTableName & "." & strFinCode & " " & _
                            "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code IN (" & sFinCOACode & ") AND " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 5 : strFinSQL &= "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 6 : strFinSQL &= "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select

                strError = "InvalidUnallocatedCOA"
            End If

            Dim sdsTemp As DataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            With sdsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The loop stops at Rows.Count - 2, so the grid's last row is never
                            ' checked. ArrayCOACOde row i is read as grid row i, so the array must
                            ' be filled in the grid's row order.
                            For intLoop As Integer = 0 To dgvDetails.Rows.Count - 2
                                For intFinCOA As Integer = 0 To .Rows.Count - 1
                                    ' Column 1 of the array holds the line's account code. Grid
                                    ' lines whose account is not in the result are left unmarked.
                                    If ArrayCOACOde(intLoop, 1) = .Rows(intFinCOA).Item("Fin_COA_Code") Then
                                        ' The segment value sits at array column intClickColumn -
                                        ' 2 and its done flag at intClickColumn + 1. For example,
                                        ' grid column 5 reads array column 3 and sets array column
                                        ' 6. A blank value is marked as an error without setting
                                        ' the flag.
                                        If ArrayCOACOde(intLoop, intClickColumn - 2) <> "" Then
                                            If Not ArrayCOACOde(intLoop, intClickColumn - 2) = .Rows(intFinCOA).Item(strFinCode) Then
                                                dgvDetails.Rows(intLoop).Cells(intClickColumn).ErrorText = clsError.resourcesError.GetString(strError)
                                                intCheck += 1
                                            End If
                                            ' The flag is set whenever a value is present, even
                                            ' when that value was just marked as wrong.
                                            ArrayCOACOde(intLoop, intClickColumn + 1) = "1"
                                        Else
                                            dgvDetails.Rows(intLoop).Cells(intClickColumn).ErrorText = clsError.resourcesError.GetString(strError)
                                            intCheck += 1
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_AdvanceCheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the single account sFinCOACode falls under the unclassified rule
    ''' (blnUnClassified True) or under the unallocated rule (False) for the given segment column. A
    ''' query error is reported and yields False.
    ''' </summary>
    Public Function gf_CheckUnClassifiedUnallocated(ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        Dim strFinSQL As String = ""

        Try
            gf_CheckUnClassifiedUnallocated = False

            If blnUnClassified = True Then
                ' This query reads only the account and segmentation tables. It returns no
                ' expected code, so the caller must compare the cell value with the group profile
                ' itself.
                strFinSQL = "SELECT M_COA_LevelFour.* " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode WHERE " & _
                            "M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                            "Fin_COA_Code = '" & gf_QuoteText(sFinCOACode) & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 5 : strFinSQL &= "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 6 : strFinSQL &= "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                strFinSQL = "SELECT M_COA_LevelFour.* " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                            "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode INNER JOIN " & _
                            "M_AccountType WITH (NOLOCK) ON M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode WHERE " & _
                            "M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code = '" & gf_QuoteText(sFinCOACode) & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                            "AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 5 : strFinSQL &= "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 6 : strFinSQL &= "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            Dim sdsTemp As DataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            With sdsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row is enough, because the question is only whether the
                        ' rule applies to this account.
                        If .Rows.Count > 0 Then gf_CheckUnClassifiedUnallocated = True : Exit Function
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same test as gf_CheckUnClassifiedUnallocated with no database call.
    ''' DataTable.Select is run on the first table of lDSUncUna, so that table must have
    ''' Fin_COA_Code, AccountTypeCode, BusinessSegment, CustomerLocation and CustomerAssets columns.
    ''' An empty dataset or empty table gives False.
    ''' </summary>
    Public Function gf_CheckDSUncUna(ByRef lDSUncUna As DataSet, ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean

        Dim strFinSQL As String = ""
        Try
            gf_CheckDSUncUna = False

            If blnUnClassified = True Then
                ' gf_QuoteText doubles quotes in the account code, so a code containing ' stays
                ' inside the filter's string literal.
                strFinSQL = "Fin_COA_Code = '" & gf_QuoteText(sFinCOACode) & "' AND "
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "BusinessSegment = 'FALSE'"
                    Case 5 : strFinSQL &= "CustomerLocation = 'FALSE'"
                    Case 6 : strFinSQL &= "CustomerAssets = 'FALSE'"
                End Select
            Else
                strFinSQL = "Fin_COA_Code = '" & gf_QuoteText(sFinCOACode) & "' AND AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4 : strFinSQL &= "BusinessSegment = 'TRUE'"
                    Case 5 : strFinSQL &= "CustomerLocation = 'TRUE'"
                    Case 6 : strFinSQL &= "CustomerAssets = 'TRUE'"
                End Select
            End If

            With lDSUncUna
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dr() As DataRow = .Select(strFinSQL)
                            If dr.Length > 0 Then Return True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckDSUncUna = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs a report stored procedure after replacing the period parameters with period codes for
    ''' gCurrentYear. The SqlParameter objects are changed in place, so the caller's array holds the
    ''' codes afterwards. Any error is reported and gives Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef strReportName As String, ByRef ParamValue() As SqlParameter, _
                                      ByRef strStoredProc As String, ByRef frmParentForm As Form) As DataSet
        Dim intLoop As Integer

        Try
            For intLoop = 0 To ParamValue.Length - 1
                ' @FromPeriod always becomes the code of fiscal period 1, whatever value it held.
                ' @ToPeriod is looked up by its own value, so a value of "6" becomes the
                ' Fin_Period_Code of period 6. A period that is not found becomes "".
                If ParamValue(intLoop).ParameterName = "@FromPeriod" Then
                    ParamValue(intLoop).Value = gf_RetrieveRecord(CStr(ParamValue(intLoop).Value), True, "Period", strStoredProc)
                ElseIf ParamValue(intLoop).ParameterName = "@ToPeriod" Then
                    ParamValue(intLoop).Value = gf_RetrieveRecord(CStr(ParamValue(intLoop).Value), False, "Period", strStoredProc)
                End If
            Next
            Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProc, ParamValue)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up a Fin_Period_Code in M_Period joined to M_Year for the current group and
    ''' gCurrentYear. It returns the first row's value, or "" when nothing matches or the query
    ''' fails.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef strFiscalPeriod As String, ByRef blnFromPeriod As Boolean, ByRef strSelectionType As String, _
                                      ByRef strStoredProc As String) As String
        Dim strFinSQL As String = ""

        Try
            gf_RetrieveRecord = ""
            strFinSQL = ""
            ' When blnFromPeriod is True, strFiscalPeriod is ignored and period 1 is used.
            If blnFromPeriod = True Then
                strFinSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                            "M_Period.Fin_Year_Code = M_Year.Fin_Year_Code WHERE M_Period.GroupCode = '" & gCompanyCode & "' AND " & _
                            "FiscalYear = '" & gCurrentYear & "' AND FiscalPeriod = '1'"
            Else
                strFinSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                            "M_Period.Fin_Year_Code = M_Year.Fin_Year_Code WHERE M_Period.GroupCode = '" & gCompanyCode & "' AND " & _
                            "FiscalYear = '" & gCurrentYear & "' AND FiscalPeriod = '" & gf_QuoteText(strFiscalPeriod) & "'"
            End If

            Dim sdsTemp As DataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            With sdsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Lists type 'J' journals whose aggregate entity is the one selected in cboEntity. An optional
    ''' filter keeps only journals whose AggregateCode contains sFilter.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, Optional ByRef sFilter As String = "") As Boolean
        Try
            Dim lDataSet As DataSet
            Dim strFinSQL As String
            Dim strFilter As String

            ' Quotes are doubled in the copy used inside LIKE. sFilter itself is still tested for
            ' emptiness, so a filter of only quotes still counts as non-empty.
            strFilter = sFilter
            strFilter = strFilter.Replace("'", "''")

            ' The right outer join keeps journals whose entity has no M_Entity_Main row, and the
            ' left join keeps journals with no subgroup detail. ISNULL shows '-' in place of the
            ' missing descriptions.
            strFinSQL = "SELECT Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(C.Description, '-') AS Description," & _
                        "       ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate," & _
                        "       JournalType, AggregateCode FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN" & _
                        "      M_Entity_Details C WITH (NOLOCK) ON B.SubGroupCode = C.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                        "WHERE B.GroupCode = '" & gCompanyCode & "' AND JournalType = 'J' AND " & _
                        "      AggregateEntityCode = '" & gf_QuoteText(cboEntity.Text("Fin_Entity_Main_Code")) & "'"

            If sFilter = "" Then
            Else
                strFinSQL = strFinSQL & " AND AggregateCode LIKE '%" & strFilter & "%'"
            End If
            ' ORDER BY is appended with no leading space. It follows a closing quote, which still
            ' separates it from the previous token. Casting JournalDate orders by date rather than
            ' by the text format produced in the select list.
            strFinSQL = strFinSQL & "ORDER BY CAST(JournalDate AS DATETIME), JournalNo"

            lDataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            ' Grid setup is passed to the private overload. Its failure has already been reported
            ' there, so only False is passed on here.
            If gf_WizardJournalInitialize(dgvJournal, lDataSet) = False Then
                gf_WizardJournalInitialize = False
                Exit Function
            End If

            gf_WizardJournalInitialize = True
            Exit Function

        Catch ex As Exception
            gf_WizardJournalInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Works like the single-filter loader but takes two AggregateCode substrings. With one filter
    ''' only that one is used, with both a journal matching either is kept, and with neither there
    ''' is no extra condition.
    ''' </summary>
    Public Function gf_WizardJrIniMultiFilter(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFilter As String, ByRef sFilter2 As String) As Boolean
        Try
            Dim lDataSet As DataSet
            Dim strFinSQL As String
            Dim strFilter As String
            Dim strFilter2 As String

            strFilter = sFilter
            strFilter = strFilter.Replace("'", "''")
            strFilter2 = sFilter2
            strFilter2 = strFilter2.Replace("'", "''")

            strFinSQL = "SELECT Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(C.Description, '-') AS Description," & _
                        "       ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate," & _
                        "       JournalType, AggregateCode FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN" & _
                        "      M_Entity_Details C WITH (NOLOCK) ON B.SubGroupCode = C.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                        "WHERE B.GroupCode = '" & gCompanyCode & "' AND JournalType = 'J' AND " & _
                        "      AggregateEntityCode = '" & gf_QuoteText(cboEntity.Text("Fin_Entity_Main_Code")) & "'"

            If sFilter <> "" And sFilter2 = "" Then
                strFinSQL = strFinSQL & " AND AggregateCode LIKE '%" & strFilter & "%'"
            ElseIf sFilter = "" And sFilter2 <> "" Then
                strFinSQL = strFinSQL & " AND AggregateCode LIKE '%" & strFilter2 & "%'"
            ElseIf sFilter <> "" And sFilter2 <> "" Then
                ' The OR is wrapped in parentheses so it does not escape the AND conditions before
                ' it. Without them, journals from other groups or entities could match the second
                ' LIKE.
                strFinSQL = strFinSQL & " AND (AggregateCode LIKE '%" & strFilter & "%' OR AggregateCode LIKE '%" & strFilter2 & "%')"
            End If

            strFinSQL = strFinSQL & "ORDER BY CAST(JournalDate AS DATETIME), JournalNo"

            lDataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            If gf_WizardJournalInitialize(dgvJournal, lDataSet) = False Then
                gf_WizardJrIniMultiFilter = False
                Exit Function
            End If

            gf_WizardJrIniMultiFilter = True
            Exit Function

        Catch ex As Exception
            gf_WizardJrIniMultiFilter = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Lists only the journals that have at least one detail line posted to the chosen account,
    ''' subgroup and aggregate entity. The journal date must fall in a period whose code is at or
    ''' below the chosen period.
    ''' </summary>
    Public Function gf_WizardJournalInitialize(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboCOA As DrateTix.FMerge_LookUp, _
                                               Optional ByRef sFilter As String = "") As Boolean
        Try
            Dim lDataSet As DataSet
            Dim strFinSQL As String
            Dim strFilter As String
            strFilter = sFilter
            strFilter = strFilter.Replace("'", "''")

            strFinSQL = "SELECT B.Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(C.Description, '-') AS Description," & _
                        "       ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate," & _
                        "       JournalType, AggregateCode FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN" & _
                        "      M_Entity_Details C WITH (NOLOCK) ON B.SubGroupCode = C.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                        "WHERE B.GroupCode = '" & gCompanyCode & "' AND JournalType = 'J' AND " & _
                        "      B.Fin_JournalCode IN (SELECT DISTINCT A.Fin_JournalCode " & _
                        "                            FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " & _
                        "                                 A.Fin_JournalCode = B.Fin_JournalCode " & _
                        "                                 INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                        "                                 A.GroupCode = C.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                        "                            WHERE A.GroupCode = '" & gCompanyCode & "' AND JournalType = 'J' AND " & _
                        "                                  Fin_Period_Code <= '" & gf_QuoteText(cboPeriod.Text("Fin_Period_Code")) & "' AND " & _
                        "                                  SubGroupCode = '" & gf_QuoteText(cboGroup.Text("Fin_Entity_Main_Code")) & "' AND " & _
                        "                                  AggregateEntityCode = '" & gf_QuoteText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                        "                                  Fin_COA_Code = '" & gf_QuoteText(cboCOA.Text("Fin_COA_Code")) & "')"

            If sFilter = "" Then
            Else
                strFinSQL = strFinSQL & " AND AggregateCode LIKE '%" & strFilter & "%'"
            End If
            ' ORDER BY directly follows the subquery's closing parenthesis or the filter's closing
            ' quote, so no space is needed.
            strFinSQL = strFinSQL & "ORDER BY CAST(JournalDate AS DATETIME), JournalNo"

            lDataSet = clsConnection.gf_ExecuteDataset(strFinSQL)

            If gf_WizardJournalInitialize(dgvJournal, lDataSet) = False Then
                gf_WizardJournalInitialize = False
                Exit Function
            End If

            gf_WizardJournalInitialize = True
            Exit Function

        Catch ex As Exception
            gf_WizardJournalInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds the grid to the first table of lDataSet and adds an unbound Select check box column.
    ''' The table must have every column name set below, or the lookup throws and the method returns
    ''' False. A dataset with no table fails the same way.
    ''' </summary>
    Private Function gf_WizardJournalInitialize(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef lDataSet As DataSet) As Boolean
        Try
            Dim dgvCheckBox As New DataGridViewCheckBoxColumn

            With dgvCheckBox
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With

            With dgvJournal
                ' Columns are cleared first so repeated loads do not pile up check box columns or
                ' keep settings from an earlier data source.
                .Columns.Clear()
                .DataSource = lDataSet.Tables(0)
                .Refresh()

                ' The check box column is added after binding, so it appears after the data
                ' columns. Because it is unbound, its ticks are lost when the grid is reloaded.
                .Columns.Add(dgvCheckBox)

                ' The key columns are hidden but stay in the bound row, so code that reads the
                ' ticked rows can still get Fin_JournalCode.
                .Columns.Item("Fin_JournalCode").Visible = False
                .Columns.Item("GroupCode").Visible = False
                .Columns.Item("SubGroupCode").Visible = False
                .Columns.Item("EntityCode").Visible = False
                .Columns.Item("JournalType").Visible = False

                .Columns.Item("Description").HeaderText = "Group"
                .Columns.Item("Description").Width = 160
                .Columns.Item("Description").ReadOnly = True

                .Columns.Item("Entity").Width = 160
                .Columns.Item("Entity").ReadOnly = True

                .Columns.Item("JournalNo").HeaderText = "Journal No"
                .Columns.Item("JournalNo").Width = 90
                .Columns.Item("JournalNo").ReadOnly = True

                .Columns.Item("JournalDate").HeaderText = "Journal Date"
                .Columns.Item("JournalDate").Width = 120
                .Columns.Item("JournalDate").ReadOnly = True

                .Columns.Item("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns.Item("AggregateCode").Width = 120
                .Columns.Item("AggregateCode").ReadOnly = True
            End With

            ' Wrapping lets long group and entity descriptions show in full within the fixed 160
            ' width.
            dgvJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

            gf_WizardJournalInitialize = True
            Exit Function

        Catch ex As Exception
            gf_WizardJournalInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value stays inside a SQL string literal, and turns Nothing into
    ''' "". This lets callers pass lookup text without checking it for null first.
    ''' </summary>
    Private Shared Function gf_QuoteText(ByVal strValue As String) As String
        If strValue Is Nothing Then Return ""
        Return strValue.Replace("'", "''")
    End Function

End Class
