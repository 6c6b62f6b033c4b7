' Checks the rows of an imported Excel sheet, one validator per sheet layout: entity selection,
' entity accounts, control ledger accounts, entity account exclusions, and account debit/credit
' amounts. Each validator reads every row of the dataset's first table and checks the named
' columns. Each failed check adds one row to the caller's tblErrorLog through the shared error
' helper, giving the sheet column letter, a 1-based row number and an error type code that the
' helper turns into a message. Validation does not stop at the first bad row, so one pass collects
' every problem found. The result is False if any check failed or an exception was raised.
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsCommon
Imports FMergeBusiness.clsError
Imports FMergeControl.clsCntl
Imports RalviRel.clsXls
Imports DrateTix.clsFileUpload
Imports FMergeBusiness.clsDistributionList
Imports FMergeBusiness.clsReport
Imports FMergeBusiness.clsData

Partial Class clsAutomationIntercoElimination
    Inherits FMergeBusiness.clsData

#Region "Declaration"

#End Region

#Region "Import Data Validation"

    ''' <summary>
    ''' Requires a non-empty Entity value on each row, where a zero-length result from IsDBStrNull
    ''' counts as missing. Failures are logged against column "A" with error type 0, so the stored
    ''' message reads "Entity is missing". Unlike most of its siblings this validator is Public.
    ''' </summary>
    Function pf_ImportEntitySelectionExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Dim bValidationFlag As Boolean

        Try
            ' The flag starts True and is cleared only on a failed check or an exception, so a
            ' dataset with no tables or no rows returns True and logs nothing.
            bValidationFlag = True
            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                'Entity
                                If IsDBStrNull(.Rows(i)("Entity")).Length = 0 Then
                                    ' The row number is i + 1, so the first data row is reported
                                    ' as 1. For example, index 2 is logged as RowCode 3,
                                    ' ColumnIndex "A".
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Entity", sOrWorksheetName, "")
                                    bValidationFlag = False
                                End If


                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            ' An exception, such as the sheet lacking an "Entity" column, makes the whole
            ' validation fail without adding its own log row. Errors already logged before the
            ' exception stay in tblErrorLog.
            bValidationFlag = False
        End Try

        Return bValidationFlag

    End Function

    ''' <summary>
    ''' Entity account sheet layout: Entity in column A, AccCode in B and AccDesc in C. The account
    ''' checks run only when the entity is present, so a row with every cell blank logs one error
    ''' instead of three.
    ''' </summary>
    Private Function pf_ImportEntityAccExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Dim bValidationFlag As Boolean

        Try
            bValidationFlag = True
            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                Dim bFlagTemp As Boolean

                                ' A Dim inside a VB loop body with no initializer keeps its value
                                ' from the previous pass. This explicit reset stops one bad row
                                ' from skipping the account checks on the rows after it.
                                bFlagTemp = True

                                'Entity
                                If IsDBStrNull(.Rows(i)("Entity")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Entity", sOrWorksheetName, "")
                                    bValidationFlag = False
                                    bFlagTemp = False
                                End If

                                ' With Entity present, the code and description are checked
                                ' independently. A row with both blank logs two errors, for
                                ' columns B and C.
                                If bFlagTemp = True Then
                                    '" Account Code
                                    If IsDBStrNull(.Rows(i)("AccCode")).Length = 0 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Account code", sOrWorksheetName, "")
                                        bValidationFlag = False
                                    End If

                                    ' Account Description
                                    If IsDBStrNull(.Rows(i)("AccDesc")).Length = 0 Then
                                        ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 0, "Account description", sOrWorksheetName, "")
                                        bValidationFlag = False
                                    End If
                                End If


                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            bValidationFlag = False
        End Try

        Return bValidationFlag

    End Function

    ''' <summary>
    ''' Control ledger sheet layout: AccCode in column A and AccDesc in B. Both are checked on every
    ''' row with no gating, so one row can log two "is missing" errors.
    ''' </summary>
    Private Function pf_ImportControlLedgerAccExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Dim bValidationFlag As Boolean

        Try
            bValidationFlag = True
            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                '" Account Code
                                If IsDBStrNull(.Rows(i)("AccCode")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Account code", sOrWorksheetName, "")
                                    bValidationFlag = False
                                End If

                                ' Account Description
                                If IsDBStrNull(.Rows(i)("AccDesc")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Account description", sOrWorksheetName, "")
                                    bValidationFlag = False
                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            bValidationFlag = False
        End Try

        Return bValidationFlag

    End Function

    ''' <summary>
    ''' Exclusion sheet layout: EntityI in A, EntityII in B, ExcludeAll in C, AccCode in D and
    ''' AccDesc in E. Both entities must be present before anything else is checked. A non-blank
    ''' ExcludeAll must be "y" in either case, and then both account fields must be blank. A blank
    ''' ExcludeAll instead requires both account fields.
    ''' </summary>
    Private Function pf_ImportEntityAccExclusionExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Dim bValidationFlag As Boolean

        Try
            bValidationFlag = True
            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                Dim bFlagTemp As Boolean

                                ' Reset for each row for the same reason as in the entity account
                                ' validator: without it, a failure on an earlier row would
                                ' suppress this row's later checks.
                                bFlagTemp = True

                                'Entity I
                                If IsDBStrNull(.Rows(i)("EntityI")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Entity I", sOrWorksheetName, "")
                                    bValidationFlag = False
                                    bFlagTemp = False
                                End If

                                'Entity II
                                If IsDBStrNull(.Rows(i)("EntityII")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Entity II", sOrWorksheetName, "")
                                    bValidationFlag = False
                                    bFlagTemp = False
                                End If

                                If bFlagTemp = True Then
                                    'Exclude All
                                    If IsDBStrNull(.Rows(i)("ExcludeAll")) <> "" Then
                                        If IsDBStrNull(.Rows(i)("ExcludeAll")).ToLower <> "y" Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 9, "", sOrWorksheetName, "")
                                            bValidationFlag = False
                                            bFlagTemp = False
                                        End If

                                        ' Once ExcludeAll holds an invalid value, the account
                                        ' columns are not checked for that row, so only the column
                                        ' C error is logged.
                                        If bFlagTemp = True Then
                                            '" Account Code
                                            If IsDBStrNull(.Rows(i)("AccCode")).Length <> 0 Then
                                                ' Type 11 ignores the passed text. Its message says
                                                ' account code and description must stay empty when
                                                ' all accounts are excluded, so here any value in D
                                                ' or E is the error.
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 11, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If

                                            ' Account Description
                                            If IsDBStrNull(.Rows(i)("AccDesc")).Length <> 0 Then
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 11, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If
                                        End If
                                    Else
                                        '" Account Code
                                        If IsDBStrNull(.Rows(i)("AccCode")).Length = 0 Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 0, "Account code", sOrWorksheetName, "")
                                            bValidationFlag = False
                                            bFlagTemp = False
                                        End If

                                        ' Account Description
                                        If IsDBStrNull(.Rows(i)("AccDesc")).Length = 0 Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 0, "Account description", sOrWorksheetName, "")
                                            bValidationFlag = False
                                            bFlagTemp = False
                                        End If
                                    End If
                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            bValidationFlag = False
        End Try

        Return bValidationFlag

    End Function

    ''' <summary>
    ''' Account amount sheet layout: AccCode in A and AccDesc in B are required, followed by
    ''' optional Debit in C and Credit in D. A filled amount must be numeric, zero or more, and
    ''' written without a decimal point.
    ''' </summary>
    Public Function pf_ImportAdjVarAccExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Dim bValidationFlag As Boolean

        Try
            bValidationFlag = True
            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                Dim bFlagTemp As Boolean
                                bFlagTemp = True

                                '" Account Code
                                If IsDBStrNull(.Rows(i)("AccCode")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Account code", sOrWorksheetName, "")
                                    bValidationFlag = False
                                    bFlagTemp = False
                                End If

                                'Account Description
                                If IsDBStrNull(.Rows(i)("AccDesc")).Length = 0 Then
                                    ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Account description", sOrWorksheetName, "")
                                    bValidationFlag = False
                                    bFlagTemp = False
                                End If

                                ' Amounts are checked only when both account fields are present. A
                                ' row missing its code therefore reports nothing about its debit
                                ' or credit.
                                If bFlagTemp = True Then
                                    '" Debit
                                    If IsDBStrNull(.Rows(i)("Debit")) <> "" Then
                                        ' IsNumeric is applied to the raw cell object. Text such
                                        ' as "abc" gets type 5 and skips the sign and decimal
                                        ' checks.
                                        If Not IsNumeric(.Rows(i)("Debit")) Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 5, "", sOrWorksheetName, "")
                                            bValidationFlag = False
                                            bFlagTemp = False
                                        Else
                                            'Check Negative Value
                                            If IsDBNumberNull(.Rows(i)("Debit")) < 0 Then
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 6, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If

                                            Dim arrStr As String()
                                            ' A whole number is detected by splitting the trimmed
                                            ' text on ".". "100" gives one part and passes, while
                                            ' "100.50" gives two parts and is rejected, as is
                                            ' "100.00", even though its value is whole.
                                            arrStr = Trim(IsDBStrNull(.Rows(i)("Debit"))).Split(".")

                                            If arrStr.Length > 1 Then
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 8, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If
                                        End If
                                    End If
                                Else
                                End If

                                '" Credit 
                                If bFlagTemp = True Then

                                    ' This block is reached only when bFlagTemp is still True, so
                                    ' any Debit error on the row skips the Credit checks. The same
                                    ' three rules and error types then apply to column D.
                                    If IsDBStrNull(.Rows(i)("Credit")) <> "" Then
                                        If Not IsNumeric(.Rows(i)("Credit")) Then
                                            ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 5, "", sOrWorksheetName, "")
                                            bValidationFlag = False
                                            bFlagTemp = False
                                        Else
                                            'Check Negative Value
                                            If IsDBNumberNull(.Rows(i)("Credit")) < 0 Then
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 6, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If

                                            Dim arrStr As String()
                                            ' Same decimal test as for Debit. "250.5" splits into
                                            ' "250" and "5", so type 8 is logged for column D.
                                            arrStr = Trim(IsDBStrNull(.Rows(i)("Credit"))).Split(".")

                                            If arrStr.Length > 1 Then
                                                ps_ImportIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 8, "", sOrWorksheetName, "")
                                                bValidationFlag = False
                                                bFlagTemp = False
                                            End If
                                        End If
                                    End If
                                Else
                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            ' Exception handling matches the other validators: the result becomes False and rows
            ' already logged remain.
            bValidationFlag = False
        End Try

        Return bValidationFlag

    End Function

#End Region

#Region "Utilities"

    ''' <summary>
    ''' Appends one error row to the caller's table, filling OriWorkSheetName, ColumnIndex, RowCode
    ''' and ErrorMsg. The validators pass the row number and the type code as numbers, and these are
    ''' converted to the String parameters. sControlDesc is used only by message types 2 and 3.
    ''' </summary>
    Private Sub ps_ImportIntercoEliminationExcelValidation_Error(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String, ByRef sOriWorksheetName As String, ByRef sControlDesc As String)

        Dim iRowCount As Integer
        Dim rsError As DataTable

        Dim strErrorMsg As String

        Try
            'Create Log Table
            rsError = tblErrorLog

            'Insert a New Row
            rsError.Rows.Add()

            'iRowCount
            iRowCount = tblErrorLog.Rows.Count - 1

            ' tblErrorLog must already have these four columns. If one is missing, the exception
            ' is swallowed by the empty Catch, and the new row stays in the table with its
            ' remaining fields unset.
            rsError.Rows(iRowCount)("OriWorkSheetName") = sOriWorksheetName
            rsError.Rows(iRowCount)("ColumnIndex") = sColumnIndex
            rsError.Rows(iRowCount)("RowCode") = sRowCode

            strErrorMsg = ""

            ' The code picks a message template. Type 0 appends " is missing" to the passed field
            ' name, while 5, 6, 8, 9, 11, 13 and 16 ignore sErrorMsgPassIn. An unmatched code
            ' leaves ErrorMsg as an empty string.
            Select Case iErrorType
                Case Is = 0
                    strErrorMsg = sErrorMsgPassIn & " is missing"
                Case Is = 1
                    strErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn
                Case Is = 2
                    strErrorMsg = "No data is entered on both " & sErrorMsgPassIn & ". Please enter in either " & sControlDesc
                Case Is = 3
                    strErrorMsg = "Both " & sErrorMsgPassIn & " contain data, please enter data in either " & sControlDesc
                Case Is = 4
                    strErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"
                Case Is = 5
                    strErrorMsg = "Text is not allowed, please enter amount"
                Case Is = 6
                    strErrorMsg = "Negative amount is not allowed, please enter positve number"
                Case Is = 7
                    ' Type 7 uses sErrorMsgPassIn as a key and stores whatever
                    ' resourcesError.GetString returns for it. Type 10 stores the passed text
                    ' unchanged.
                    strErrorMsg = resourcesError.GetString(sErrorMsgPassIn)
                Case Is = 8
                    strErrorMsg = "Decimal number is not allowed, please enter whole number"
                Case Is = 9
                    strErrorMsg = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"
                Case Is = 10
                    strErrorMsg = sErrorMsgPassIn
                Case Is = 11
                    strErrorMsg = "You are not allowed to defined any account code/description because you already choose to exclude all account code"
                Case Is = 12
                    strErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system."
                Case Is = 13
                    strErrorMsg = "Duplicated entity selected"
                Case Is = 14
                    ' Types 14 and 17 put the class-level worksheet name values
                    ' strEntitySelectionWsName, strEntityAccWsName and strControlLedgerAccWsName
                    ' into the message, in double quotes.
                    strErrorMsg = "Please select the entity within """ & strEntitySelectionWsName & """ worksheet"
                Case Is = 15
                    ' Type 15 repeats the passed field name three times. For example, "account"
                    ' produces "This account code or description doesn't exist in system, or
                    ' account code doesn't match with the account description".
                    strErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"
                Case Is = 16
                    strErrorMsg = "All account codes between this 2 entities are excluded, please remove this row or leave blank on Exclude all Account Codes"
                Case Is = 17
                    strErrorMsg = "Please select the Chart of Account within """ & strEntityAccWsName & """ or """ & strControlLedgerAccWsName & """ worksheet"
                Case Is = 18
                    ' Type 18 is the trailing-space counterpart of type 4, which reports a leading
                    ' space. Both prefix the message with the passed field name.
                    strErrorMsg = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"
            End Select

            'Store ErrorMsg
            rsError.Rows(iRowCount)("ErrorMsg") = strErrorMsg

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
