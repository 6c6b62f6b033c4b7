' Checks the rows of an imported worksheet, loaded as the first DataTable of a DataSet, before
' they are used for setup. One function covers rows with sales, purchase, inventory and
' unrealised-profit COA columns; the other covers rows with investment-in-JV, share-of-profit and
' tax COA columns. Both walk every row in order and hand each failed check to
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation, which writes to the caller's error
' table. The call gets the sheet column letter, the row's 1-based position, the original worksheet
' name, a message number and a detail argument. Errors accumulate, so one call reports every
' problem in the sheet, and the Boolean result is True only when no check failed.
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Math

Partial Public Class clsAutomationAdvInterCoStock
    Inherits FMergeBusiness.clsData

#Region "pf_ImportInvCodeSetupEntityExcelValidation - will be used in import inter co stock"
    ''' <summary>
    ''' Only Tables(0) is read, and any other tables in the DataSet are ignored. The result is True
    ''' when every row passes and False as soon as any row logs an error. Checking still continues
    ''' to the last row so that all errors are collected.
    ''' </summary>
    Private Function pf_ImportInvCodeSetupEntityExcelValidation(ByRef lExcelDataset As DataSet, _
                                              ByRef tblErrorLog As DataTable, _
                                              ByRef sOriWsName As String) As Boolean
        ' A column missing from the table, or an unset pclsAutomationEntReference, raises an
        ' exception. The Catch traces it and returns False. Failures logged before
        ' the exception stay in tblErrorLog.
        Try
            Dim tblExcelEntity As DataTable
            ' Starts True and is only ever set to False, so one bad row makes the whole result
            ' False.
            Dim bPassingValidation As Boolean = True
            ' Per-row gate, reset to True at the top of each iteration. It records whether the row
            ' failed an Entity, Code or Description check, and it decides whether the COA columns
            ' are checked.
            Dim bPassFlag As Boolean
            Dim iCount As Integer
            Dim sCode As String
            Dim sDesc As String

            With lExcelDataset
                ' With no table, or with a table of zero rows, the loop never runs and True is
                ' returned with nothing logged. An empty sheet therefore looks the same as a valid
                ' one to the caller.
                If .Tables.Count > 0 Then
                    tblExcelEntity = .Tables(0)
                    If tblExcelEntity.Rows.Count > 0 Then
                        ' Rows are reported as iCount + 1, so the DataRow at index 4 appears in
                        ' the error log as row 5.
                        For iCount = 0 To tblExcelEntity.Rows.Count - 1
                            bPassFlag = True

                            'check empty value for entity
                            If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Entity"))).Length = 0 Then
                                ' Message number 0 with a field name is the blank-value error used
                                ' throughout. A blank Entity leaves bPassFlag False, so the row's
                                ' Code, Description and COA checks are all skipped and this is its
                                ' only error.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCount + 1, sOriWsName, 0, "Entity")
                                bPassingValidation = False
                                bPassFlag = False
                            End If
                            'check empty value for code
                            If bPassFlag = True Then
                                ' A blank Code clears bPassFlag but does not stop the Description
                                ' checks below. bPassFlag was tested only once, on entry to this
                                ' block, so a row with both Code and Description blank logs two
                                ' errors.
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Code"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 0, "Code")
                                    bPassingValidation = False
                                    bPassFlag = False
                                End If
                                'check length more than 20
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Code"))) <> "" Then

                                    ' Length is measured after trimming, so "  ABC  " counts as 3
                                    ' characters. The limit goes to the logger as the text "20"
                                    ' with message number 1.
                                    If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Code"))).Length > 20 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 1, "20")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                    'check blank space
                                    sCode = tblExcelEntity.Rows(iCount).Item("Code").ToString()
                                    ' sCode is the untrimmed value, so leading and trailing spaces
                                    ' are caught too. For example, " AB1" passes the length check
                                    ' but is logged here with message 16. An all-space Code never
                                    ' reaches this point because its trimmed value is blank. A
                                    ' code can log both the length error and this one.
                                    If sCode.Contains(" ") Then
                                        ' Unlike the other calls, the detail argument here is
                                        ' message text taken from the error resources rather than
                                        ' a field name or limit.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                End If
                                'check empty value for description
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Description"))).Length = 0 Then
                                    ' The Description checks run even when a Code check above has
                                    ' failed, so one row can report faults in both columns B and
                                    ' C.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 0, "Description")
                                    bPassingValidation = False
                                    bPassFlag = False
                                End If

                                'chect length more than 100 & blank space at beginning and ending
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Description"))) <> "" Then
                                    ' This follows the same pattern as Code: the trimmed length is
                                    ' compared with 100 and logged with message number 1 and the
                                    ' limit as text.
                                    If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("Description"))).Length > 100 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 1, "100")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If
                                    ' Substring(0, 1) cannot fail here because the trimmed text is
                                    ' non-blank, so the raw string has at least one character. The
                                    ' raw first character is compared with a single space and
                                    ' reported with message number 2.
                                    sDesc = tblExcelEntity.Rows(iCount)("Description").ToString().Substring(0, 1)
                                    If sDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 2, "Description")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                    ' The raw last character is checked and reported with message
                                    ' number 43. For example, " Stock " logs both 2 and 43. A
                                    ' one-character description such as "X" is both the first and
                                    ' last character and passes both checks.
                                    sDesc = tblExcelEntity.Rows(iCount)("Description").ToString().Substring(tblExcelEntity.Rows(iCount)("Description").ToString().Length - 1, 1)
                                    If sDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 43, "Description")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If
                                End If
                            End If

                            ' COA columns D to K are checked only when the row passed every
                            ' Entity, Code and Description check. These checks never clear
                            ' bPassFlag, so all missing COA fields in the row are logged together.
                            ' They are tested only for blank values, with no length or space
                            ' rules.
                            If bPassFlag = True Then
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("SalesCOACode"))).Length = 0 Then
                                    ' For these columns the detail argument is a readable label
                                    ' rather than the DataTable column name.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iCount + 1, sOriWsName, 0, "Sales/Income COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("SalesCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iCount + 1, sOriWsName, 0, "Sales/Income COA Level Four Description")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("PurchaseCOACode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iCount + 1, sOriWsName, 0, "Purchase/Expenses COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("PurchaseCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", iCount + 1, sOriWsName, 0, "Purchase/Expenses COA Level Four Description")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("InventoryCOACode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", iCount + 1, sOriWsName, 0, "Inventory (SOFP) COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("InventoryCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", iCount + 1, sOriWsName, 0, "Inventory (SOFP) COA Level Four Description")
                                    bPassingValidation = False
                                End If
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("UnrealCOACode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", iCount + 1, sOriWsName, 0, "Unrealised Profit COA Level Four Code")
                                    bPassingValidation = False
                                End If
                                If Trim(IsDBStrNull(tblExcelEntity.Rows(iCount)("UnrealCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", iCount + 1, sOriWsName, 0, "Unrealised Profit COA Level Four Description")
                                    bPassingValidation = False
                                End If
                            End If
                        Next

                    End If
                    ' This only drops the local reference. The table itself stays in lExcelDataset
                    ' for the caller.
                    tblExcelEntity = Nothing
                End If
            End With
            ' This is reached only when no exception occurred. Every failed row has already been
            ' written to tblErrorLog.
            Return bPassingValidation
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportInvCodeSetupEntityExcelValidation = False
        End Try
    End Function
#End Region

    Private Function pf_ImportInvCodeSetupJVExcelValidation(ByRef lExcelDataset As DataSet, _
                                      ByRef tblErrorLog As DataTable, _
                                      ByRef sOriWsName As String) As Boolean
        Try
            Dim tblExcelInvestmentJV As DataTable
            ' Stays True until any check fails, and is never reset once it is False.
            Dim bPassingValidation As Boolean = True
            Dim bPassFlag As Boolean
            Dim iCount As Integer
            Dim sCode As String
            Dim sDesc As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    ' Only the first table is validated. No tables or zero rows give True with
                    ' nothing logged.
                    tblExcelInvestmentJV = .Tables(0)
                    If tblExcelInvestmentJV.Rows.Count > 0 Then
                        For iCount = 0 To tblExcelInvestmentJV.Rows.Count - 1
                            ' Reset for each row so that one row's failure does not suppress the
                            ' COA checks on the next row.
                            bPassFlag = True

                            'check empty value for entity
                            If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Entity"))).Length = 0 Then
                                ' A blank Entity is the only error logged for the row, because
                                ' every later check requires bPassFlag to be True.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCount + 1, sOriWsName, 0, "Entity")
                                bPassingValidation = False
                                bPassFlag = False
                            End If
                            'check empty value for code
                            If bPassFlag = True Then
                                ' A blank Code is logged, but the Description checks still run for
                                ' this row.
                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Code"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 0, "Code")
                                    bPassingValidation = False
                                    bPassFlag = False
                                End If
                                'check length more than 20
                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Code"))) <> "" Then

                                    ' The trimmed length above 20 is logged with message number 1
                                    ' and the limit "20".
                                    If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Code"))).Length > 20 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 1, "20")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                    'check blank space
                                    sCode = tblExcelInvestmentJV.Rows(iCount).Item("Code").ToString()
                                    ' The untrimmed value is tested, so embedded, leading or
                                    ' trailing spaces in a non-blank Code are all reported with
                                    ' message number 16.
                                    If sCode.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iCount + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                End If
                                'check empty value for description
                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Description"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 0, "Description")
                                    bPassingValidation = False
                                    bPassFlag = False
                                End If

                                'chect length more than 100 & blank space at beginning and ending
                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Description"))) <> "" Then
                                    ' The trimmed length above 100 is logged against column C with
                                    ' message number 1.
                                    If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("Description"))).Length > 100 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 1, "100")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If
                                    ' The raw string has at least one character, because its
                                    ' trimmed form was non-blank, so this Substring is in range. A
                                    ' leading space gives message number 2.
                                    sDesc = tblExcelInvestmentJV.Rows(iCount)("Description").ToString().Substring(0, 1)
                                    If sDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 2, "Description")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If

                                    ' A trailing space in the raw value gives message number 43. A
                                    ' value such as " JV Co " reports both this error and the
                                    ' leading-space error.
                                    sDesc = tblExcelInvestmentJV.Rows(iCount)("Description").ToString().Substring(tblExcelInvestmentJV.Rows(iCount)("Description").ToString().Length - 1, 1)
                                    If sDesc = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iCount + 1, sOriWsName, 43, "Description")
                                        bPassingValidation = False
                                        bPassFlag = False
                                    End If
                                End If
                            End If

                            If bPassFlag = True Then
                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("InvestmentJVEquityOACode"))).Length = 0 Then
                                    ' The detail argument is a readable label that is passed to
                                    ' the logger with message number 0.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iCount + 1, sOriWsName, 0, "Investment In JV Equity COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("InvestmentJVEquityCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iCount + 1, sOriWsName, 0, "Investment In JV Equity COA Level Four Description")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("ShareOfJVEquityCOACode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iCount + 1, sOriWsName, 0, "Share of Profit/(Loss) of JV Equity COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("ShareOfJVEquityCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", iCount + 1, sOriWsName, 0, "Share of Profit/(Loss) of JV Equity COA Level Four Description")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("TaxOfJVEquityCOACode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", iCount + 1, sOriWsName, 0, "Tax of JV Equity COA Level Four Code")
                                    bPassingValidation = False
                                End If

                                If Trim(IsDBStrNull(tblExcelInvestmentJV.Rows(iCount)("TaxOfJVEquityCOADesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", iCount + 1, sOriWsName, 0, "Tax of JV Equity COA Level Four Description")
                                    bPassingValidation = False
                                End If
                            End If
                        Next

                    End If
                    ' Clears only the local reference. The DataTable stays in the DataSet.
                    tblExcelInvestmentJV = Nothing
                End If
            End With
            ' True only if no row logged an error, and otherwise False.
            Return bPassingValidation
        Catch ex As Exception
            ' The exception is passed to the shared error handler. Any errors logged before it
            ' stay in tblErrorLog, and False is returned through the function name.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportInvCodeSetupJVExcelValidation = False
        End Try
    End Function

End Class
