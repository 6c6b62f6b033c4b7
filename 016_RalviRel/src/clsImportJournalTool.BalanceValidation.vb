' Checks journal rows imported from an Excel worksheet and writes each problem found into an
' error-log DataTable. ps_ImportJournalExcelValidation appends one log row and builds its message
' from a numeric error type. pf_ImportJournalExcelBalanceValidation sums debit and credit per
' journal number taken from a check table. When a journal fails, it calls ps_LoopNSetError, which
' logs the message on every worksheet row of that journal through the validation method with type
' 10. gf_InitializeValidatedTable separately loads three lookup tables of entities and
' chart-of-accounts codes for the current group.
Imports FMergeBusiness

Partial Public Class clsImportJournalTool
    Inherits FMergeBusiness.clsData

#Region "Excel Template Column"

#End Region

    ''' <summary>
    ''' The error log must already have ColumnIndex, RowCode and ErrorMsg columns. Any exception,
    ''' such as a missing column, is swallowed, which can leave a partly filled row behind.
    ''' </summary>
    Public Function ps_ImportJournalExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, _
                                            ByRef sRowCode As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String, _
                                            ByRef sOriWorksheetName As String, ByRef sControlDesc As String) As Boolean
        Try
            With tblErrorLog
                ' The row is added empty and then filled through its index, Count - 1. For
                ' example, with 3 rows already logged the new row sits at index 3.
                .Rows.Add()

                Dim iRowCount As Integer = tblErrorLog.Rows.Count - 1
                .Rows(iRowCount)("ColumnIndex") = sColumnIndex
                .Rows(iRowCount)("RowCode") = sRowCode

                Dim sErrorMsg As String = ""
                ' The string code is converted to a number to match the cases, so "10" selects
                ' Case 10. A code that matches no case leaves the message empty. What
                ' sErrorMsgPassIn holds depends on the case: a field name (0, 4, 6, 11), a length
                ' (2), a finished message (10) or a resource key (15). sControlDesc is only used
                ' by cases 1 and 5.
                Select Case iErrorType
                    Case 0          'Missing data
                        sErrorMsg = sErrorMsgPassIn & " is missing"

                    Case 1          'No data is entered on both field. Please enter in either
                        sErrorMsg = "No data is entered on both " & sErrorMsgPassIn & ". Please enter in either " & sControlDesc

                    Case 2          'Maximum length
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn

                    Case 3          'number format
                        sErrorMsg = "This field must be numeric"

                    Case 4          'space in front
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the description. Please remove the space in front of the description before import"

                    Case 5          'double entry
                        sErrorMsg = "Both " & sErrorMsgPassIn & " contain data, please enter data in either " & sControlDesc

                    Case 6          'Not found in system
                        sErrorMsg = "This " & sErrorMsgPassIn & " or description doesn’t exist in system."

                    Case 7          'semi boolean
                        sErrorMsg = "You are only allowed to define ""Yes/No/Y/N"" in this field"

                    Case 8          'invalid amount
                        sErrorMsg = "You are just allowed to define positive amount on this field"

                    Case 9          'invalid decimal
                        sErrorMsg = "No decimal is allowed for this field"

                    Case 10         'invalid period
                        ' The caller's text is stored unchanged. ps_LoopNSetError relies on this
                        ' to log messages it has already looked up from resources.
                        sErrorMsg = sErrorMsgPassIn

                    Case 11         'Account Not Found
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"

                    Case 12         'Segment Incorrect
                        sErrorMsg = "The segment for field is " & sErrorMsgPassIn & ", you may enter " & sErrorMsgPassIn & " or leave it as blank"

                    Case 13         'Segment Compulsory
                        sErrorMsg = "The segment for this field is not " & sErrorMsgPassIn & ", please define segment"

                    Case 14         'Segment Not Exist in Entity Profile
                        sErrorMsg = "Wrong segment. Selected segment doesn't exist in entity profile"

                    Case 15         'Invalid SAIBA Account Code
                        ' Here the passed text is a resource key looked up in
                        ' clsError.resourcesError, not text to display.
                        sErrorMsg = clsError.resourcesError.GetString(sErrorMsgPassIn)

                    Case 16         'Duplicate transaction detected. System just allowed one transaction for one setup
                        sErrorMsg = "Duplicate record detected. System just allowed one transaction for one setup"

                    Case 17         'Adv interco TELNODOR (Associate) type
                        sErrorMsg = "This is the adv interco TELNODOR Associate type kindly use Import/Export Adv Interco TELNODOR (Associate) Montly Tranx to import"

                    Case 18         'Adv interco TELNODOR type
                        sErrorMsg = "This is the adv interco TELNODOR type kindly use Import/Export Adv Interco TELNODOR Montly Tranx to import"

                    Case 19         'Linked transaction type
                        sErrorMsg = "This is the linked transaction type. You are just allowed to define 0 or leave blank on this fields"
                End Select

                .Rows(iRowCount)("ErrorMsg") = sErrorMsg
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns True only if every journal number listed in dtblTempCheck that also occurs in the
    ''' first worksheet table has equal, non-zero debit and credit totals. An exception ends the
    ''' check and returns False. Errors already logged for earlier journals stay in the log.
    ''' </summary>
    Private Function pf_ImportJournalExcelBalanceValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, _
                                                     ByRef dtblTempCheck As DataTable) As Boolean
        Try
            pf_ImportJournalExcelBalanceValidation = True

            ' An empty check table leaves the result True without looking at the worksheet.
            If dtblTempCheck.Rows.Count > 0 Then

                For index As Integer = 0 To dtblTempCheck.Rows.Count - 1

                    Dim sJournalNo As String = clsExtended.IsDBStrNull(dtblTempCheck.Rows(index)(strDSCol1))
                    ' Doubling single quotes escapes the journal number inside the Select filter's
                    ' quoted literal; JV'1 becomes 'JV''1'.
                    sJournalNo = sJournalNo.Replace("'", "''")

                    ' Select returns every worksheet row of this journal, so the sums below cover
                    ' the whole journal, not a single line.
                    Dim datarowTemp() As DataRow = lExcelDataset.Tables(0).Select(strDSCol1 & " = '" & sJournalNo & "'")

                    ' A journal number with no rows in the worksheet is skipped and raises no
                    ' error.
                    If datarowTemp.Length > 0 Then      'For search within the row that same code only
                        Dim dblTotalDebit As Double = 0
                        Dim dblTotalCredit As Double = 0

                        For index2 As Integer = 0 To datarowTemp.Length - 1
                            ' Column strDSCol10 is summed as the debit total and strDSCol11 as the
                            ' credit total.
                            dblTotalDebit += clsExtended.IsDBNumberNull(datarowTemp(index2)(strDSCol10))
                            dblTotalCredit += clsExtended.IsDBNumberNull(datarowTemp(index2)(strDSCol11))
                        Next

                        Dim iErrorType As Boolean = False
                        Dim strErrorType As String = ""

                        ' Debit 100 against credit 90 fails here with the TrxJournalBalance
                        ' message.
                        If dblTotalDebit <> dblTotalCredit Then
                            iErrorType = True
                            strErrorType = clsError.resourcesError.GetString("TrxJournalBalance")
                            pf_ImportJournalExcelBalanceValidation = False
                        End If

                        ' Totals that are both zero pass the equality check above, so this case
                        ' needs its own test. The two checks never both fire, because zero totals
                        ' are always equal.
                        If dblTotalDebit = 0 And dblTotalCredit = 0 Then
                            iErrorType = True
                            strErrorType = clsError.resourcesError.GetString("TrxJournalBalanceInvalid")
                            pf_ImportJournalExcelBalanceValidation = False
                        End If

                        If iErrorType = True Then
                            ' The raw journal number is passed, not the escaped copy, because
                            ' ps_LoopNSetError compares it directly with cell text.
                            ps_LoopNSetError(lExcelDataset, clsExtended.IsDBStrNull(dtblTempCheck.Rows(index)(strDSCol1)), tblErrorLog, _
                                                    strErrorType, sOrWorksheetName)
                            pf_ImportJournalExcelBalanceValidation = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            pf_ImportJournalExcelBalanceValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Marks every row of the first worksheet table whose journal number equals sJournalNo. Each
    ''' mark goes against column "A" with row code i + 1, so the first data row is reported as row
    ''' 1. Nothing is logged if the dataset has no tables or rows.
    ''' </summary>
    Private Sub ps_LoopNSetError(ByRef lExcelDataset As DataSet, ByRef sJournalNo As String, ByRef tblErrorLog As DataTable, _
                                    ByRef sErrorMsg As String, ByRef sOrWorksheetName As String)
        With lExcelDataset
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            ' This is an exact string comparison on the raw cell value, so it must
                            ' receive the unescaped journal number.
                            If clsExtended.IsDBStrNull(.Rows(i)(strDSCol1)) = sJournalNo Then
                                ' Error type 10 stores sErrorMsg as given. The Integer row code is
                                ' converted to text for the ByRef String parameter.
                                ps_ImportJournalExcelValidation(tblErrorLog, "A", i + 1, 10, sErrorMsg, sOrWorksheetName, "")
                            End If
                        Next
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Replaces whatever tables the caller passed in with three new lookup tables for
    ''' clsData.GroupId. The columns are created before any query runs, so if a query fails the
    ''' caller still gets tables with the right columns. Those tables are then empty or partly
    ''' filled, because the exception is swallowed.
    ''' </summary>
    Private Sub gf_InitializeValidatedTable(ByRef dtblGroup As DataTable, ByRef dtblEntity As DataTable, ByRef dtblCOA As DataTable)
        Try
            Dim sSQLString As String = ""
            Dim lDs As New DataSet
            Dim drRow As DataRow

            Dim iLoop As Integer
            dtblGroup = New DataTable
            With dtblGroup
                .Columns.Add("Fin_Entity_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            dtblEntity = New DataTable
            With dtblEntity
                .Columns.Add("Fin_Entity_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            dtblCOA = New DataTable
            With dtblCOA
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' The inner join lists an entity once per matching detail row. An entity with no
            ' detail row is left out of dtblGroup.
            sSQLString = "SELECT A.Fin_Entity_Main_Code, B.Description " & _
                        "FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "WHERE Group_Code = '" & Replace(CStr(clsData.GroupId), "'", "''") & "'"
            lDs = clsConnection.gf_ExecuteDataset(sSQLString)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Only the two named columns are copied into dtblGroup. If the query
                            ' returns no rows, the table stays empty.
                            For iLoop = 0 To .Rows.Count - 1
                                drRow = dtblGroup.NewRow

                                drRow("Fin_Entity_Main_Code") = .Rows(iLoop)("Fin_Entity_Main_Code")
                                drRow("Description") = .Rows(iLoop)("Description")

                                dtblGroup.Rows.Add(drRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' This query reads Description from M_Entity_Main itself with no join. Every entity of
            ' the group is listed once, with or without detail rows.
            sSQLString = "SELECT Fin_Entity_Main_Code, Description " & _
                        "FROM M_Entity_Main WITH (NOLOCK) " & _
                        "WHERE Group_Code = '" & Replace(CStr(clsData.GroupId), "'", "''") & "'"

            lDs = clsConnection.gf_ExecuteDataset(sSQLString)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For iLoop = 0 To .Rows.Count - 1
                                drRow = dtblEntity.NewRow

                                drRow("Fin_Entity_Main_Code") = .Rows(iLoop)("Fin_Entity_Main_Code")
                                drRow("Description") = .Rows(iLoop)("Description")

                                dtblEntity.Rows.Add(drRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Excludes the group's CurrentPL account. If the subquery returns no row or a NULL
            ' CurrentPL, no account is excluded.
            sSQLString = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND " & _
                         "      Fin_COA_Code NOT IN (SELECT CurrentPL FROM M_GroupProfile WITH (NOLOCK) " & _
                         "                       WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND CurrentPL IS NOT NULL)"

            lDs = clsConnection.gf_ExecuteDataset(sSQLString)
            With lDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Each chart-of-accounts row keeps both Fin_COA_Code and COA_Code next
                            ' to its description, so later lookups can match by either code.
                            For iLoop = 0 To .Rows.Count - 1
                                drRow = dtblCOA.NewRow

                                drRow("Fin_COA_Code") = .Rows(iLoop)("Fin_COA_Code")
                                drRow("COA_Code") = .Rows(iLoop)("COA_Code")
                                drRow("Description") = .Rows(iLoop)("Description")

                                dtblCOA.Rows.Add(drRow)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub
End Class
