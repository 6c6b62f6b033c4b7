' Checks the rows of an imported Excel dataset against per-sheet rules for three kinds of sheet:
' inventory codes, entity-pair inventory exclusions and entity-pair elimination percentages. Each
' validator reads only the first table and checks every row without stopping at the first problem,
' so one pass collects all the errors. Each failed rule calls the shared logger
' ps_ImportAdvIntercoEliminationExcelValidation_Error, which appends a row to the caller's error
' table with the worksheet name, a column letter, the row number and a message chosen by error
' type. A validator returns False if any rule failed or an exception was raised, and True
' otherwise.
Imports System.Text.RegularExpressions
Imports FMergeBusiness
Imports FMergeBusiness.FMD.utility

Partial Public Class clsAutomationAdvIntercoElimination
    Inherits clsData

#Region "Global Variable"
#End Region


#Region "Import Data"
#Region "Advance Interco Elimination Inventory Exclusion Excel Import Validation"
    ''' <summary>
    ''' Requires every row to have a non-blank Code (column A) and Description (column B). Each
    ''' blank cell logs its own error row, so a row missing both produces two entries. A dataset
    ''' with no tables or no rows returns True.
    ''' </summary>
    Public Function pf_ImportInventoryExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            ' Start as valid; any failed rule below flips the result to False, and nothing sets it
            ' back to True.
            pf_ImportInventoryExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer

                            ' The row number logged is i + 1, so the first data row of the table
                            ' is reported as row 1, counted from the first data row rather than
                            ' from the worksheet's header.
                            For i = 0 To .Rows.Count - 1
                                ' IsDBStrNull turns the cell into a string, so a DBNull cell and
                                ' an empty string both fail this length check. If a named column
                                ' is absent from the table, the exception goes to the Catch below.
                                If clsExtended.IsDBStrNull(.Rows(i).Item("Code")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Inventory code", sOrWorksheetName, "")
                                    pf_ImportInventoryExcelValidation = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(i).Item("Description")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Inventory description", sOrWorksheetName, "")
                                    pf_ImportInventoryExcelValidation = False
                                End If

                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception ends validation early. Error rows already logged stay in tblErrorLog,
            ' but no row records the exception itself.
            pf_ImportInventoryExcelValidation = False
        End Try
    End Function
#End Region


#Region "Advance Interco Elimination Entity Inventory Exclusion Excel Import Validation"
    ''' <summary>
    ''' Validates entity-pair exclusion rows. Both entity columns must be filled before the row's
    ''' remaining rules run. A non-blank ExcludeAll must be Y or y, and when it is, Code and
    ''' Description must be blank. When ExcludeAll is blank, Code and Description are both required.
    ''' </summary>
    Public Function pf_ImportEntityInventoryExclusionExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            pf_ImportEntityInventoryExclusionExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            Dim ExcludeSelected As Boolean

                            For i = 0 To .Rows.Count - 1
                                ' ExcludeSelected is reset for each row. It stays True only while
                                ' every rule checked so far has passed, and it controls which
                                ' later checks still run.
                                ExcludeSelected = True

                                If clsExtended.IsDBStrNull(.Rows(i).Item("EntityI")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Entity I", sOrWorksheetName, "")
                                    pf_ImportEntityInventoryExclusionExcelValidation = False
                                    ' Both entity checks always run, so a row missing both
                                    ' entities logs two errors. The ExcludeAll, Code and
                                    ' Description checks are then skipped for that row.
                                    ExcludeSelected = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(i).Item("EntityII")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Entity II", sOrWorksheetName, "")
                                    pf_ImportEntityInventoryExclusionExcelValidation = False
                                    ExcludeSelected = False
                                End If
                                If ExcludeSelected Then
                                    '[Desc] = 'Enter Y/y or leave blank' '
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("ExcludeAll")) <> "" Then
                                        ' The comparison uses ToLower, so "Y" and "y" pass, but
                                        ' "Yes" or "N" logs a column C error, and then the Code
                                        ' and Description checks are skipped.
                                        If clsExtended.IsDBStrNull(.Rows(i).Item("ExcludeAll")).ToLower() <> "y" Then
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportEntityInventoryExclusionExcelValidation = False
                                            ExcludeSelected = False
                                        End If

                                        If ExcludeSelected Then
                                            ' Reached only when ExcludeAll is y: this row excludes
                                            ' every inventory code for the entity pair, so a
                                            ' filled Code is rejected.
                                            If clsExtended.IsDBStrNull(.Rows(i).Item("Code")).Length <> 0 Then
                                                Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 11, "", sOrWorksheetName, "")
                                                pf_ImportEntityInventoryExclusionExcelValidation = False
                                                ExcludeSelected = False
                                            End If
                                            ' This check is not nested under the Code check's
                                            ' result, so a row with both Code and Description
                                            ' filled logs both the D and E errors.
                                            If clsExtended.IsDBStrNull(.Rows(i).Item("Description")).Length <> 0 Then
                                                Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 11, "", sOrWorksheetName, "")
                                                pf_ImportEntityInventoryExclusionExcelValidation = False
                                                ExcludeSelected = False
                                            End If
                                        End If

                                    Else
                                        ' With ExcludeAll blank, the row excludes a single
                                        ' inventory item, so Code and Description are both
                                        ' required. Each missing one is logged separately.
                                        If clsExtended.IsDBStrNull(.Rows(i).Item("Code")).Length = 0 Then
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 0, "Inventory code", sOrWorksheetName, "")
                                            pf_ImportEntityInventoryExclusionExcelValidation = False
                                            ExcludeSelected = False
                                        End If

                                        If clsExtended.IsDBStrNull(.Rows(i).Item("Description")).Length = 0 Then
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 0, "Inventory description", sOrWorksheetName, "")
                                            pf_ImportEntityInventoryExclusionExcelValidation = False
                                            ExcludeSelected = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportEntityInventoryExclusionExcelValidation = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Validates selling/buying entity pairs with an optional elimination percentage. Both entities
    ''' must be present. A blank percentage is accepted. A non-blank one must be numeric and between
    ''' 0 and 100 inclusive.
    ''' </summary>
    Private Function pf_ImportUserDefPercenatgeExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            pf_ImportUserDefPercenatgeExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer

                            For i = 0 To .Rows.Count - 1
                                ' Despite its name, emptyRow stays True only when both entity
                                ' cells have text. In that case the percentage is checked.
                                Dim emptyRow As Boolean = True

                                If clsExtended.IsDBStrNull(.Rows(i).Item("SellingEntity")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Selling entity", sOrWorksheetName, "")
                                    pf_ImportUserDefPercenatgeExcelValidation = False
                                    emptyRow = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(i).Item("BuyingEntity")).Length = 0 Then
                                    Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Buying entity", sOrWorksheetName, "")
                                    pf_ImportUserDefPercenatgeExcelValidation = False
                                    emptyRow = False
                                End If

                                If emptyRow Then
                                    ' The percentage checks are exclusive and run in order:
                                    ' non-numeric, then below 0, then above 100. For example,
                                    ' "abc" logs only the first error, -5 logs the second, 150
                                    ' logs the third, and 0 or 100 logs nothing.
                                    If clsExtended.IsDBStrNull(.Rows(i).Item("PercentageElimination")) <> "" Then
                                        ' IsNumeric runs first, so the later IsDBNumberNull
                                        ' comparisons only see values that can be read as numbers.
                                        If IsNumeric(.Rows(i).Item("PercentageElimination")) = False Then
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 5, "", sOrWorksheetName, "")
                                            pf_ImportUserDefPercenatgeExcelValidation = False
                                            emptyRow = False
                                        ElseIf clsExtended.IsDBNumberNull(.Rows(i).Item("PercentageElimination")) < 0 Then
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 6, "", sOrWorksheetName, "")
                                            pf_ImportUserDefPercenatgeExcelValidation = False
                                            emptyRow = False
                                        ElseIf clsExtended.IsDBNumberNull(.Rows(i).Item("PercentageElimination")) > 100 Then
                                            ' Passes the text "InvalidPercentage" as the message
                                            ' argument. Only the logger's resource-lookup case
                                            ' uses that argument as a key into
                                            ' clsError.resourcesError.
                                            Call ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 7, "InvalidPercentage", sOrWorksheetName, "")
                                            pf_ImportUserDefPercenatgeExcelValidation = False
                                            emptyRow = False

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' As in the other validators, an exception returns False and keeps any error rows
            ' already logged.
            pf_ImportUserDefPercenatgeExcelValidation = False
        End Try
    End Function

#Region "Show and Log Error Message"
    ''' <summary>
    ''' Appends one row to tblErrorLog and fills it in. The table must already have
    ''' OriWorkSheetName, ColumnIndex, RowCode and ErrorMsg columns. The callers here pass the
    ''' worksheet name as the sixth argument and an empty control description.
    ''' </summary>
    Public Sub ps_ImportAdvIntercoEliminationExcelValidation_Error(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef iErrorType As String, Optional ByRef sErrorMsgPassIn As String = "", Optional ByRef sOriWorksheetName As String = "", Optional ByRef sControlDesc As String = "")
        Dim iErrorRowCnt As Integer
        Dim sErrorMsg As String

        Try
            'keep error info into error table
            With tblErrorLog
                ' The new row is added empty and then found again as the last row, so its index
                ' equals the row count minus one. For example, with 3 existing errors the new row
                ' is index 3.
                .Rows.Add()
                iErrorRowCnt = tblErrorLog.Rows.Count - 1
                .Rows(iErrorRowCnt).Item("OriWorkSheetName") = sOriWorksheetName
                .Rows(iErrorRowCnt).Item("ColumnIndex") = sColumnIndex
                ' RowCode is declared as a String, so the callers' integer row numbers, such as i
                ' + 1, are passed in converted to text.
                .Rows(iErrorRowCnt).Item("RowCode") = sRowCode

                sErrorMsg = ""
                ' iErrorType is a String compared against enumExceptionType members. If no case
                ' matches, sErrorMsg stays empty and the logged row has a blank ErrorMsg.
                Select Case iErrorType

                    Case clsError.enumExceptionType.MissingDataEntryPleaseCheck '--> blank or no data enter 
                        sErrorMsg = sErrorMsgPassIn & " is missing"

                    Case clsError.enumExceptionType.StringLengthExceeded  '--> string length > set length
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn

                    Case clsError.enumExceptionType.MissingStartRangeCode ' --> no data inputed in start control
                        ' This message uses both text arguments: sErrorMsgPassIn names the pair of
                        ' inputs, and sControlDesc names the ones the user may fill. Callers that
                        ' pass an empty sControlDesc get a sentence ending in "either".
                        sErrorMsg = "No data is entered on both " & sErrorMsgPassIn & ". Please enter in either " & sControlDesc

                    Case clsError.enumExceptionType.MissingEndRangeCode ' --> data inputed in both controls
                        sErrorMsg = "Both " & sErrorMsgPassIn & " contain data, please enter data in either " & sControlDesc

                    Case clsError.enumExceptionType.SpaceFrontCode ' --> space in front of code/description
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"

                    Case clsError.enumExceptionType.TextNotAllow ' --> text contain in amount column
                        sErrorMsg = "Text is not allowed, please enter amount"

                    Case clsError.enumExceptionType.NegativeNotAllow ' --> negative amount contain in amount column
                        sErrorMsg = "Negative amount is not allowed, please enter positve number"

                    Case clsError.enumExceptionType.InvalidPercentage ' --> message taken from the error resources
                        ' The message is looked up in the error resources using sErrorMsgPassIn as
                        ' the key, so the caller must pass a resource name rather than display
                        ' text.
                        sErrorMsg = clsError.resourcesError.GetString(sErrorMsgPassIn)

                    Case clsError.enumExceptionType.DecimalNumNotAllow ' --> decimal number contain in amount column
                        sErrorMsg = "Decimal number is not allowed, please enter whole number"

                    Case clsError.enumExceptionType.InvalidYorBlank ' --> Invalid Y or blank defined
                        sErrorMsg = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"

                    Case clsError.enumExceptionType.DupCategoryCode ' --> Dup data in start and end code
                        ' The caller supplies the whole message text for duplicate codes; nothing
                        ' is added to it here.
                        sErrorMsg = sErrorMsgPassIn

                    Case clsError.enumExceptionType.MissingInventoryCodeDescWhenYDefined ' -->  Inventory code/description defined when y is defined in exclude all
                        sErrorMsg = "You are not allowed to defined any inventory code/description because you already choose to exclude all inventory code"

                    Case clsError.enumExceptionType.InvalidInventoryCodeDescription 'You input the description that does not exist in the system  '
                        sErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exists in the system."

                    Case clsError.enumExceptionType.DupEntityComb
                        sErrorMsg = "Duplicated entity selected"

                    Case clsError.enumExceptionType.InvalidEntity
                        ' The message quotes strEntitySelectionWsName, a worksheet name held on
                        ' the class rather than passed in. The InvalidInventory case below uses
                        ' strInventoryWsName the same way.
                        sErrorMsg = "Please select the entity within """ & strEntitySelectionWsName & """ worksheet"

                    Case clsError.enumExceptionType.InvalidEntityCodeDesc
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"

                    Case clsError.enumExceptionType.BothEntityExcludeAllCode
                        sErrorMsg = "All inventory codes between this 2 entities are excluded, please remove this row or leave blank on Exclude all Inventory Codes"

                    Case clsError.enumExceptionType.InvalidInventory
                        sErrorMsg = "Please select the entity within """ & strInventoryWsName & """ worksheet"

                    Case clsError.enumExceptionType.SpaceEndCode ' --> space in end of code/description
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"

                End Select

                ' The message is written last, so a failure while building it leaves a row with
                ' location data but no ErrorMsg.
                .Rows(iErrorRowCnt).Item("ErrorMsg") = sErrorMsg

            End With

        Catch ex As Exception

        End Try
    End Sub
#End Region
#End Region

End Class
