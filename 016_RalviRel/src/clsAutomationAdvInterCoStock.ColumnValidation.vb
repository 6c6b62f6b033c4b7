' Checks an Excel sheet that has been loaded into a DataSet before its rows are imported. Two
' header checks compare the captions of the first table's leading columns, ignoring case, with
' fixed header texts, and rename each matching column to a short internal name. The row validator
' then reads cells by those internal names, so a header check has to run on the DataSet before it.
' Each row problem is logged to the caller's error table through
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation, and every check returns False when
' anything fails or throws.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

Partial Public Class clsAutomationAdvInterCoStock
    Inherits FMergeBusiness.clsData

#Region "Validation"

    ''' <summary>
    ''' Checks the first eleven columns (indexes 0 to 10) of the first table and returns True only
    ''' when every caption matches. A mismatch does not stop the checks, so every column that does
    ''' match is still renamed. A sheet with fewer than eleven columns makes a Columns(n) lookup
    ''' throw, and the Catch turns that into False. Columns after index 10 are neither checked nor
    ''' renamed.
    ''' </summary>
    Private Function gf_ValidateExcelInvStockEntityColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Starts as True and is only ever set to False, so one mismatch anywhere decides the
            ' result while the remaining columns are still checked.
            gf_ValidateExcelInvStockEntityColumnName = True
            With lExcelDataset
                ' A DataSet with no tables skips every check and returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' ToLower makes the comparison case-insensitive, so "ENTITY" or "Entity"
                        ' both pass. Spaces are not trimmed, so a caption of " Entity" fails.
                        If .Columns(0).Caption.ToString.ToLower <> "entity" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            ' The renamed column names are the keys
                            ' pf_ImportInvCodeSetupExcelValidation uses to read each row, such as
                            ' "Code", "Description" and "SalesCOACode".
                            .Columns(0).ColumnName = "Entity"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(1).ColumnName = "Code"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(2).ColumnName = "Description"
                        End If

                        ' The header text, including its slash and wording, must match exactly
                        ' once lowered. For example, "Sales/Income COA Level Four Code" passes and
                        ' the column becomes SalesCOACode.
                        If .Columns(3).Caption.ToString.ToLower <> "sales/income coa level four code" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(3).ColumnName = "SalesCOACode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "sales/income coa level four description" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(4).ColumnName = "SalesCOADesc"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "purchase/expenses coa level four code" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(5).ColumnName = "PurchaseCOACode"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "purchase/expenses coa level four description" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(6).ColumnName = "PurchaseCOADesc"
                        End If

                        ' The brackets in "(sofp)" are part of the expected caption and must
                        ' appear in the sheet header.
                        If .Columns(7).Caption.ToString.ToLower <> "inventory (sofp) coa level four code" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(7).ColumnName = "InventoryCOACode"
                        End If

                        If .Columns(8).Caption.ToString.ToLower <> "inventory (sofp) coa level four description" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(8).ColumnName = "InventoryCOADesc"
                        End If

                        If .Columns(9).Caption.ToString.ToLower <> "unrealised profit coa level four code" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(9).ColumnName = "UnrealCOACode"
                        End If

                        If .Columns(10).Caption.ToString.ToLower <> "unrealised profit coa level four description" Then
                            gf_ValidateExcelInvStockEntityColumnName = False
                        Else
                            .Columns(10).ColumnName = "UnrealCOADesc"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, for example an out-of-range column index on a narrow sheet, is
            ' reported to the caller as a failed header check instead of being rethrown.
            gf_ValidateExcelInvStockEntityColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the entity header check, applied to nine columns (indexes 0 to 8). The first
    ''' three share the entity sheet's captions and internal names, and the remaining six carry JV
    ''' equity account headers. Columns past index 8 are left untouched, and a sheet with fewer than
    ''' nine columns throws and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelInvStockJVColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Starts as True and flips to False on any mismatch, without leaving the checks early.
            gf_ValidateExcelInvStockJVColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "entity" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(0).ColumnName = "Entity"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(1).ColumnName = "Code"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(2).ColumnName = "Description"
                        End If

                        ' The internal name is assigned exactly as written here, and any later
                        ' code that reads this column must use the same spelling.
                        If .Columns(3).Caption.ToString.ToLower <> "investment in jv equity coa level four code" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(3).ColumnName = "InvestmentJVEquityOACode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "investment in jv equity coa level four description" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(4).ColumnName = "InvestmentJVEquityCOADesc"
                        End If

                        ' The caption includes "profit/(loss)" with its slash and brackets, and it
                        ' must match character for character after lowering.
                        If .Columns(5).Caption.ToString.ToLower <> "share of profit/(loss) of jv equity coa level four code" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(5).ColumnName = "ShareOfJVEquityCOACode"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "share of profit/(loss) of jv equity coa level four description" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(6).ColumnName = "ShareOfJVEquityCOADesc"
                        End If

                        If .Columns(7).Caption.ToString.ToLower <> "share of tax of jv equity coa level four code" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(7).ColumnName = "TaxOfJVEquityCOACode"
                        End If

                        If .Columns(8).Caption.ToString.ToLower <> "share of tax of jv equity coa level four description" Then
                            gf_ValidateExcelInvStockJVColumnName = False
                        Else
                            .Columns(8).ColumnName = "TaxOfJVEquityCOADesc"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception, such as a missing column index, makes the JV header check fail instead
            ' of propagating.
            gf_ValidateExcelInvStockJVColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Walks every row of the first table and applies field rules. Each violation adds one entry to
    ''' tblErrorLog and sets the result to False, but the loop carries on, so one call collects
    ''' every error in the sheet. Each entry carries the sheet column letter (A to R), the row
    ''' number as text, sOriWsName, a numeric message code and a detail string. Code and Description
    ''' are checked first, and the COA columns are checked only when both pass.
    ''' </summary>
    Private Function pf_ImportInvCodeSetupExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Try
            ' Per-row flag that records whether Code and Description passed. It decides whether
            ' the COA presence checks run for that row.
            Dim blnIsValidData As Boolean

            Dim strCode As String
            Dim strTrimVal As String

            ' Zero-based row index into the table. The logged row number is lintLine + 1, so the
            ' first data row (index 0) is reported as "1".
            Dim lintLine As Integer

            pf_ImportInvCodeSetupExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lintLine = 0 To .Rows.Count - 1
                                ' Reset for each row, so a failure on one row never suppresses the
                                ' COA checks of the next row.
                                blnIsValidData = True

                                ' The value goes through IsDBStrNull and then Trim, so a cell
                                ' holding only spaces counts as blank here. Message code 0 is
                                ' logged with the field name.
                                If Trim(IsDBStrNull(.Rows(lintLine)("Code"))).Length() = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(lintLine + 1), sOriWsName, 0, "Code")
                                    pf_ImportInvCodeSetupExcelValidation = False
                                    blnIsValidData = False
                                End If

                                ' Length and space rules run only for non-blank codes, so a blank
                                ' code produces exactly one error entry, not several.
                                If Trim(IsDBStrNull(.Rows(lintLine)("Code"))) <> "" Then
                                    ' The length is measured after Trim. A 22-character cell with
                                    ' two trailing spaces trims to 20 and passes this limit, but
                                    ' the space check below still flags it.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("Code"))).Length() > 20 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(lintLine + 1), sOriWsName, 1, "20")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                        blnIsValidData = False
                                    End If

                                    ' Reads the raw, untrimmed value, so leading, trailing and
                                    ' inner spaces all fail here with message code 16 and the
                                    ' "CodeWithSpace" resource text.
                                    strCode = .Rows(lintLine)("Code").ToString
                                    If strCode.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(lintLine + 1), sOriWsName, 16, resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportInvCodeSetupExcelValidation = False
                                        blnIsValidData = False
                                    End If
                                End If

                                ' Blank or all-space descriptions are logged against column B with
                                ' message code 0.
                                If Trim(IsDBStrNull(.Rows(lintLine)("Description"))).Length() = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lintLine + 1), sOriWsName, 0, "Description")
                                    pf_ImportInvCodeSetupExcelValidation = False
                                    blnIsValidData = False
                                End If

                                If Trim(IsDBStrNull(.Rows(lintLine)("Description"))) <> "" Then
                                    ' The limit is 100 characters after trimming, and the limit is
                                    ' passed as the detail text "100" with message code 1, as for
                                    ' Code's "20".
                                    If Trim(IsDBStrNull(.Rows(lintLine)("Description"))).Length() > 100 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lintLine + 1), sOriWsName, 1, "100")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                        blnIsValidData = False
                                    End If

                                    ' Substring(0, 1) cannot run past the end here, because the
                                    ' trimmed value is non-empty and so the raw string has at
                                    ' least one character. A leading space is logged with message
                                    ' code 2.
                                    strTrimVal = .Rows(lintLine)("Description").ToString.Substring(0, 1)
                                    If strTrimVal = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lintLine + 1), sOriWsName, 2, "Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                        blnIsValidData = False
                                    End If

                                    ' Takes the last character at index Length - 1. For "Widget "
                                    ' (length 7), Substring(6, 1) is " ", so message code 43 is
                                    ' logged for a trailing space.
                                    strTrimVal = .Rows(lintLine)("Description").ToString.Substring(.Rows(lintLine)("Description").ToString.Length - 1, 1)
                                    If strTrimVal = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lintLine + 1), sOriWsName, 43, "Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                        blnIsValidData = False
                                    End If
                                End If

                                ' When Code or Description failed, this row's COA columns are not
                                ' checked, so such a row reports only its Code and Description
                                ' errors. Failures below set only the function result, because the
                                ' flag is not read again for this row.
                                If blnIsValidData = True Then

                                    ' Each of the following checks only that the cell is not blank
                                    ' after trimming. No length, format or lookup check is applied
                                    ' to COA codes or descriptions. Each failure is logged with
                                    ' message code 0 and the readable column label as detail.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("SalesCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lintLine + 1), sOriWsName, 0, "Sales/Income COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    ' Code and description are checked separately, so a row
                                    ' missing both Sales values gets two entries, one for column C
                                    ' and one for column D.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("SalesCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(lintLine + 1), sOriWsName, 0, "Sales/Income COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("PurchaseCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(lintLine + 1), sOriWsName, 0, "Purchase/Expenses COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("PurchaseCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(lintLine + 1), sOriWsName, 0, "Purchase/Expenses COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("InventoryCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lintLine + 1), sOriWsName, 0, "Inventory (SOFP) COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("InventoryCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(lintLine + 1), sOriWsName, 0, "Inventory (SOFP) COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("UnrealCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", CStr(lintLine + 1), sOriWsName, 0, "Unrealised Profit COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("UnrealCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", CStr(lintLine + 1), sOriWsName, 0, "Unrealised Profit COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    ' Columns K to R are read by the names DeferTaxCOACode through
                                    ' NCIISCOADesc. Neither header check above assigns these
                                    ' names, so the table must already have columns with exactly
                                    ' these names, or the lookup throws and the Catch returns
                                    ' False.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("DeferTaxCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", CStr(lintLine + 1), sOriWsName, 0, "Deferred Tax Assets COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("DeferTaxCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", CStr(lintLine + 1), sOriWsName, 0, "Deferred Tax Assets COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("TaxExpensesCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", CStr(lintLine + 1), sOriWsName, 0, "Tax Expenses COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("TaxExpensesCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "N", CStr(lintLine + 1), sOriWsName, 0, "Tax Expenses COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    ' NCIBS and NCIIS are read as written. Their labels tie the
                                    ' first pair to the SOFP columns O and P and the second pair
                                    ' to the SOIS columns Q and R.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("NCIBSCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "O", CStr(lintLine + 1), sOriWsName, 0, "Non-Controlling Interest (SOFP) COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("NCIBSCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "P", CStr(lintLine + 1), sOriWsName, 0, "Non-Controlling Interest (SOFP) COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    If Trim(IsDBStrNull(.Rows(lintLine)("NCIISCOACode"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Q", CStr(lintLine + 1), sOriWsName, 0, "Non-Controlling Interest (SOIS) COA Level Four Code")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If

                                    ' This is the last per-row rule. Because the loop keeps going
                                    ' after errors, tblErrorLog can hold up to eighteen entries
                                    ' for one row, covering columns A to R.
                                    If Trim(IsDBStrNull(.Rows(lintLine)("NCIISCOADesc"))).Length() = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "R", CStr(lintLine + 1), sOriWsName, 0, "Non-Controlling Interest (SOIS) COA Level Four Description")
                                        pf_ImportInvCodeSetupExcelValidation = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception ends the loop partway through. Entries already added to tblErrorLog for
            ' earlier rows stay there, and the caller only sees False.
            pf_ImportInvCodeSetupExcelValidation = False
            Exit Function
        End Try
    End Function

#End Region

End Class
