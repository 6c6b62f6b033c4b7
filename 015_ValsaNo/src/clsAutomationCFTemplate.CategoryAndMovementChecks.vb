' Validates rows of a cash flow template import against lookup tables and resolves accepted codes
' to their Fin_ keys. gf_RetrieveRecords loads the lookups for the group. Each public gf_Validate
' method then passes one row's code and description to a private check, which filters a preloaded
' DataTable with Select. It either writes the matched Fin_ key to a ByRef output or logs errors in
' tblErrorLog. The main category key scopes the sub category check, and the header and sub
' category keys scope the transaction description check, so a row must be checked in that order.
' Two helpers query Trx_CashFlow_TemplateMain directly.
Imports System.Data.SqlClient
Imports RalviRel.ToolsModule
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsLanguage
Imports FMergeBusiness
Partial Public Class clsAutomationCFTemplate
    Inherits FMergeBusiness.clsData

#Region "Import"

#Region "New Format with Code and Description"

    ''' <summary>
    ''' Refills all six ByRef tables for the current GroupId, each from its own query, so callers
    ''' can load once and pass the tables into every validation call. Each table is first replaced
    ''' with a new empty DataTable. A query that returns no result set therefore leaves an empty
    ''' table, which the validators treat as an unknown code. Returns True only if all six queries
    ''' run without an exception. On failure, the tables already filled keep their data and the rest
    ''' stay empty.
    ''' </summary>
    Public Function gf_RetrieveRecords(ByRef dtblCFMainCat As DataTable, _
                                        ByRef dtblCFSubCat As DataTable, _
                                        ByRef dtblCFHeader As DataTable, _
                                        ByRef dtblCFTransactionHeader As DataTable, _
                                        ByRef dtblCFTransactionHeaderDetail As DataTable, _
                                        ByRef dtbCFTrf As DataTable) As Boolean

        Try
            Dim dsData As New DataSet
            Dim stSQL As String

            dtblCFMainCat = New DataTable
            dtblCFSubCat = New DataTable
            dtblCFHeader = New DataTable
            dtblCFTransactionHeader = New DataTable
            dtblCFTransactionHeaderDetail = New DataTable
            dtbCFTrf = New DataTable

            ' Only main category codes 2 to 5 are loaded, so any other main category code in the
            ' sheet fails the first check in gf_ValidatedCFMainCat as incorrect.
            stSQL = "SELECT Fin_MainCategoryCode, MainCategoryCode, Description " & _
                    "FROM M_CashFlow_MainCategory WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND MainCategoryCode IN (2,3,4,5)"

            ' The first Dispose releases the empty DataSet created at declaration. Each later one
            ' releases the previous query's DataSet after its first table has been handed to a
            ' ByRef output.
            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    dtblCFMainCat = dsData.Tables(0)
                End If
            End With

            ' ShowOnCashFlow is loaded for the extra check in gf_ValidateCFSubCat.
            ' Fin_MainCategoryCode lets gf_ValidatedCFSubCat limit a sub category code to the main
            ' category already resolved for the row.
            stSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode, Description, Fin_MainCategoryCode, ShowOnCashFlow" & _
                    " FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "'"
            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtblCFSubCat = dsData.Tables(0)
                End If
            End With

            ' The header list is not filtered by group, and Fin_HeaderCode 2 is left out, so a
            ' header code that maps to that key is reported as incorrect.
            stSQL = "SELECT Fin_HeaderCode, HeaderCode, Description " & _
                    "FROM M_CashFlow_Header WITH (NOLOCK) WHERE Fin_HeaderCode <> 2"
            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtblCFHeader = dsData.Tables(0)
                End If
            End With

            ' Fin_HeaderCode ties each transaction description to a header, and
            ' gf_ValidatedCFTransactionHeaderMov uses it to check that a code belongs to the row's
            ' header.
            stSQL = "SELECT Fin_TransactionHeaderCode, TransactionHeaderCode, Description, Show, Fin_HeaderCode, IntercoCFSetting " & _
                    "FROM M_CashFlow_TransactionHeader WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "'"

            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    dtblCFTransactionHeader = dsData.Tables(0)
                End If
            End With

            ' The join yields one row per pairing of a transaction description with a sub category
            ' in the detail table, so a description linked to three sub categories appears three
            ' times.
            stSQL = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode, Description, Show, Fin_HeaderCode, IntercoCFSetting,  " & _
                    "      Fin_SubCategoryCode" & _
                    " FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) " & _
                    "INNER JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) " & _
                    "ON      A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode" & _
                    " WHERE GroupCode = '" & GroupId & "'"

            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    dtblCFTransactionHeaderDetail = dsData.Tables(0)
                End If
            End With

            ' Loads the group's chart of accounts codes, with their Level4 and Type columns, into
            ' dtbCFTrf for the caller.
            stSQL = "SELECT Fin_COA_Code, COA_Code, Level4, Type FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"

            dsData.Dispose()
            dsData = gf_NewExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    dtbCFTrf = dsData.Tables(0)
                End If
            End With

            gf_RetrieveRecords = True
        Catch ex As Exception
            ' Errors go to the shared handler with False and are not rethrown, so the caller
            ' learns of the failure only from the False result.
            gclsError.gf_ErrorHandler(ex, False)
            gf_RetrieveRecords = False
        End Try

    End Function

#Region "Main Category"

    ''' <summary>
    ''' Checks one row's main category code and description against dtblCFMainCat. On success it
    ''' stores the matching Fin_MainCategoryCode in sFinMainCategoryCode, which the sub category
    ''' check on the same row needs. On failure it adds error type 9 entries, under row number iRow
    ''' + 1, to tblErrorLog and returns False.
    ''' </summary>
    Public Function gf_ValidateCFMainCat(ByRef sMainCode As String, _
                                        ByRef sMainDesc As String, _
                                        ByRef tblErrorLog As DataTable, _
                                        ByRef iRow As Integer, _
                                        ByRef strColumnMainCatCodeIndex As String, _
                                        ByRef strColumnMainCatIndex As String, _
                                        ByRef sOrWorksheetName As String, _
                                        ByRef sFinMainCategoryCode As String, _
                                        ByRef dtblCFMainCat As DataTable) As Boolean

        Try
            ' Starts as True and is set to False by each failing path below.
            gf_ValidateCFMainCat = True
            Dim sReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            If Not gf_ValidatedCFMainCat(sMainCode, sMainDesc, sReturnMsg, iErrorType, dtblCFMainCat) Then
                ' A wrong code logs only the code cell. A code and description mismatch logs both
                ' the code cell and the description cell with the same message, and so does an
                ' exception in the check, which leaves iErrorType at 0.
                If iErrorType = 1 Then '-- Code Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnMainCatCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                Else '-- Code & Desc Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnMainCatCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnMainCatIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateCFMainCat = False
            Else
                ' On success sReturnMsg carries the Fin_MainCategoryCode rather than a message. On
                ' failure sFinMainCategoryCode is left as the caller passed it.
                sFinMainCategoryCode = sReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Runs two lookups on the preloaded table: the code alone, then the code with its description.
    ''' Returns True only when both match; sReturnMsg then holds the row's Fin_MainCategoryCode.
    ''' Otherwise sReturnMsg holds error text, with iErrorType 1 for an unknown code and 2 for a
    ''' description that does not go with a known code. For example, code 3 with a wrong description
    ''' passes the first Select and fails the second, giving type 2.
    ''' </summary>
    Private Function gf_ValidatedCFMainCat(ByRef sCode As String, _
                                  ByRef sDesc As String, _
                                  ByRef sReturnMsg As String, _
                                  ByRef iErrorType As Integer, _
                                  ByRef dtblCFMainCat As DataTable) As Boolean

        Try
            gf_ValidatedCFMainCat = False
            Dim dtRow() As DataRow
            Dim sCheckCode As String = sCode
            ' Single quotes are doubled because the values go inside quoted literals in
            ' DataTable.Select filter expressions. A description such as Owner's Equity becomes
            ' Owner''s Equity and still matches.
            sCheckCode = sCheckCode.Replace("'", "''")
            Dim sCheckDesc As String = sDesc
            sCheckDesc = sCheckDesc.Replace("'", "''")

            With dtblCFMainCat
                If .Rows.Count > 0 Then
                    ' Select compares strings according to the table's CaseSensitive setting,
                    ' which is False by default. Unless that setting was changed, codes that
                    ' differ only in letter case count as equal.
                    dtRow = .Select("MainCategoryCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "CF Main Category Code is incorrect"
                        iErrorType = 1
                        gf_ValidatedCFMainCat = False
                        Exit Function
                    End If
                Else
                    ' An empty lookup table, for example after gf_RetrieveRecords failed, rejects
                    ' every code as incorrect.
                    sReturnMsg = "CF Main Category Code is incorrect"
                    iErrorType = 1
                    gf_ValidatedCFMainCat = False
                    Exit Function
                End If
            End With

            With dtblCFMainCat
                If .Rows.Count > 0 Then
                    dtRow = .Select("MainCategoryCode = '" & sCheckCode & "' AND Description = '" & sCheckDesc & "'")
                    If dtRow.Length > 0 Then
                        gf_ValidatedCFMainCat = True
                        ' If several rows share the code and description, the first row's Fin key
                        ' is returned.
                        sReturnMsg = CType(dtRow(0)("Fin_MainCategoryCode"), String)
                    Else
                        sReturnMsg = "CF Main Category Code and Description do not match"
                        iErrorType = 2
                    End If
                Else
                    sReturnMsg = "CF Main Category Code and Description do not match"
                    iErrorType = 2
                End If
            End With
        Catch ex As Exception
            ' An exception ends here with the exception message as sReturnMsg and iErrorType left
            ' at the caller's value, which is 0 in the public wrappers.
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFMainCat = False
        End Try
    End Function

#End Region

#Region "Sub Category"

    ''' <summary>
    ''' Validates the sub category code and description for a row within the main category found
    ''' earlier, then requires the sub category to be flagged ShowOnCashFlow. Lookup failures are
    ''' logged as type 9. A sub category not shown on the cash flow is logged as type 5 with an
    ''' empty message.
    ''' </summary>
    Public Function gf_ValidateCFSubCat(ByRef sSubCode As String, _
                                    ByRef sSubDesc As String, _
                                    ByRef sFinSubCategoryCode As String, _
                                    ByRef tblErrorLog As DataTable, _
                                    ByRef iRow As Integer, _
                                    ByRef strColumnSubCatCodeIndex As String, _
                                    ByRef strColumnSubCatIndex As String, _
                                    ByRef sOrWorksheetName As String, _
                                    ByRef sFinMainCategoryCode As String, _
                                    ByRef dtblCFSubCat As DataTable) As Boolean

        Try
            gf_ValidateCFSubCat = True
            ' blnCreateDef is cleared when the lookup fails, so the ShowOnCashFlow check is
            ' skipped after a lookup error.
            Dim blnCreateDef As Boolean = True
            Dim blnShowOnCashFlow As Boolean = False
            Dim sReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            If Not gf_ValidatedCFSubCat(sSubCode, sSubDesc, sReturnMsg, iErrorType, sFinMainCategoryCode, dtblCFSubCat) Then
                If iErrorType = 1 Then '-- Code Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                Else '-- Code & Desc Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateCFSubCat = False
                blnCreateDef = False
            Else
                sFinSubCategoryCode = sReturnMsg
            End If

            ' Because sFinSubCategoryCode is ByRef, a failed lookup leaves whatever the caller
            ' passed. blnCreateDef is what stops that stale value from being checked.
            If sFinSubCategoryCode <> "" Then
                If blnCreateDef Then
                    Dim dtTable As DataTable
                    Dim dRow() As DataRow
                    dtTable = dtblCFSubCat
                    With dtTable
                        If .Rows.Count > 0 Then
                            ' The Fin key comes from dtblCFSubCat itself, so this normally finds
                            ' the row the lookup matched. If no row is found, blnShowOnCashFlow
                            ' stays False and the row is rejected.
                            dRow = .Select("Fin_SubCategoryCode = '" & sFinSubCategoryCode & "'")
                            If dRow.Length > 0 Then
                                ' A DBNull in ShowOnCashFlow cannot be converted to Boolean. It
                                ' raises an exception, and the Catch returns False without logging
                                ' a row error.
                                blnShowOnCashFlow = CType(dRow(0)("ShowOnCashFlow"), Boolean)
                            End If
                        End If
                    End With
                    If Not blnShowOnCashFlow Then
                        ' Type 5 is logged against the code cell only, with no message text.
                        ' sFinSubCategoryCode keeps the Fin key set above even though the function
                        ' now returns False.
                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatCodeIndex, iRow + 1, 5, "", sOrWorksheetName)
                        gf_ValidateCFSubCat = False
                        blnCreateDef = False
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Three successive Select filters narrow the match. The code must exist, then exist under
    ''' sFinMainCategoryCode, then match its description under that main category. The first two
    ''' failures give iErrorType 1 and the third gives 2. For example, a code belonging to main
    ''' category 4, entered on a row whose main category resolved to 3, fails the second filter with
    ''' the not-allowed message.
    ''' </summary>
    Private Function gf_ValidatedCFSubCat(ByRef sCode As String, _
                                ByRef sDesc As String, _
                                ByRef sReturnMsg As String, _
                                ByRef iErrorType As Integer, _
                                ByRef sFinMainCategoryCode As String, _
                                ByRef dtblCFSubCat As DataTable) As Boolean

        Try
            gf_ValidatedCFSubCat = False
            Dim dtRow() As DataRow
            Dim sCheckCode As String = sCode
            sCheckCode = sCheckCode.Replace("'", "''")
            Dim sCheckDesc As String = sDesc
            sCheckDesc = sCheckDesc.Replace("'", "''")

            With dtblCFSubCat
                If .Rows.Count > 0 Then
                    dtRow = .Select("SubCategoryCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "CF Sub Category Code is incorrect"
                        iErrorType = 1
                        gf_ValidatedCFSubCat = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "CF Sub Category Code is incorrect"
                    iErrorType = 1
                    gf_ValidatedCFSubCat = False
                    Exit Function
                End If
            End With


            With dtblCFSubCat
                If .Rows.Count > 0 Then
                    ' sFinMainCategoryCode goes into the filter without quote doubling, so it must
                    ' be the Fin key set by gf_ValidateCFMainCat for the same row.
                    dtRow = .Select("SubCategoryCode = '" & sCheckCode & "' AND Fin_MainCategoryCode = '" & sFinMainCategoryCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "This CF Sub Category Code is not allowed for the selected CF Main Category"
                        iErrorType = 1
                        gf_ValidatedCFSubCat = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "This CF Sub Category Code is not allowed for the selected CF Main Category"
                    iErrorType = 1
                    gf_ValidatedCFSubCat = False
                    Exit Function
                End If
            End With

            With dtblCFSubCat
                If .Rows.Count > 0 Then
                    dtRow = .Select("SubCategoryCode = '" & sCheckCode & "' AND Description = '" & sCheckDesc & "'" & " AND Fin_MainCategoryCode = '" & sFinMainCategoryCode & "'")
                    If dtRow.Length > 0 Then
                        gf_ValidatedCFSubCat = True
                        ' This Fin_SubCategoryCode is what gf_ValidateCFSubCat uses to look up
                        ' ShowOnCashFlow.
                        sReturnMsg = CType(dtRow(0)("Fin_SubCategoryCode"), String)
                    Else
                        sReturnMsg = "CF Sub Category Code and Description do not match"
                        iErrorType = 2
                    End If
                Else
                    sReturnMsg = "CF Sub Category Code and Description do not match"
                    iErrorType = 2
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFSubCat = False
        End Try
    End Function

#End Region

#Region "CashFlow Template"

    ''' <summary>
    ''' Looks up the existing template for a sub category at either subgroup or entity level and
    ''' returns its Fin_CashFlow_Template_Code. It returns an empty string when none exists or the
    ''' query fails, and logs no error in either case. ISNULL(...,0) makes a NULL column compare as
    ''' '0', so NULL and 0 count alike.
    ''' </summary>
    Private Function gf_RetrieveFinCashFlowTemplateCode(ByRef sFinSubCategoryCode As String, _
                                                       ByRef sFinEntityMainCode As String, _
                                                       ByRef blnIsGroup As String) As String
        Try
            gf_RetrieveFinCashFlowTemplateCode = ""
            Dim dsData As New DataSet
            Dim dtTable As DataTable
            Dim stSQL As String

            stSQL = "SELECT Fin_CashFlow_Template_Code FROM Trx_CashFlow_TemplateMain WITH (NOLOCK)" & _
                        " WHERE GroupCode = '" & GroupId & "' AND Fin_SubCategoryCode = '" & Replace(sFinSubCategoryCode, "'", "''") & "'" & _
                        " AND "
            ' blnIsGroup is a String that If converts to Boolean, and text that cannot be
            ' converted raises an exception, which the Catch turns into an empty result. When it
            ' is true, the subgroup must equal sFinEntityMainCode and the entity must be 0.
            ' Otherwise, the subgroup must be 0 and the entity must match.
            If blnIsGroup Then
                stSQL = stSQL & "ISNULL(SubGroup_Code,0) = '" & Replace(sFinEntityMainCode, "'", "''") & "'" & _
                                " AND ISNULL(Entity_Code,0) = '0'"
            Else
                stSQL = stSQL & "ISNULL(SubGroup_Code,0) = '0'" & _
                                " AND ISNULL(Entity_Code,0) = '" & Replace(sFinEntityMainCode, "'", "''") & "'"
            End If

            dsData = gf_ExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    dtTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        ' Only the first row is read, so if several templates match the same keys,
                        ' the one returned depends on the order in which the database returns
                        ' rows.
                        gf_RetrieveFinCashFlowTemplateCode = CType(dtTable.Rows(0)("Fin_CashFlow_Template_Code"), String)
                    End If
                End If
            End With
        Catch ex As Exception
            gf_RetrieveFinCashFlowTemplateCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no other template in the group uses the given value, and False when one
    ''' does or when the query fails. iType 1 checks CashFlow_Template_Code, and any other value
    ''' checks Description. Passing a template's own Fin_CashFlow_Template_Code leaves that template
    ''' out, so keeping its current code or description does not count as a duplicate. An empty
    ''' string checks against all templates.
    ''' </summary>
    Private Function gf_ValidatedCFTempCodeDesc(ByRef sValidated As String, ByRef iType As Integer, ByRef sFinCashFlowTemplateCode As String) As Boolean
        Try
            gf_ValidatedCFTempCodeDesc = True
            Dim dsData As New DataSet
            Dim stSQL As String
            Dim sCheckValidated As String = sValidated
            sCheckValidated = sCheckValidated.Replace("'", "''")

            stSQL = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = " & GroupId & " AND "
            If iType = 1 Then 'Field is CashFlow_Template_Code
                stSQL = stSQL & "CashFlow_Template_Code = '" & sCheckValidated & "'"
            Else 'iType = 2 'Field is Description
                stSQL = stSQL & "Description = '" & sCheckValidated & "'"
            End If

            If sFinCashFlowTemplateCode <> "" Then
                stSQL = stSQL & " AND Fin_CashFlow_Template_Code <> '" & Replace(sFinCashFlowTemplateCode, "'", "''") & "'"
            End If
            dsData = gf_ExecuteDataset(stSQL)

            With dsData
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' Any matching row, whatever the count, means the value is already taken.
                        gf_ValidatedCFTempCodeDesc = False
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' A failed query also returns False, so the return value alone does not tell a
            ' database error apart from a duplicate.
            gf_ValidatedCFTempCodeDesc = False
        End Try
    End Function

#End Region

#Region "Cash Flow Movement - Header"

    ''' <summary>
    ''' Validates the header code and description on a row. On success it puts the header's
    ''' Fin_HeaderCode in sFinHeaderCode for gf_ValidateCFTransactionHeaderMov on the same row.
    ''' Logging follows the main category pattern: type 9 on the code cell for an unknown code, and
    ''' on both cells otherwise.
    ''' </summary>
    Public Function gf_ValidateCFHeaderMov(ByRef sCode As String, _
                                        ByRef sDesc As String, _
                                        ByRef tblErrorLog As DataTable, _
                                        ByRef iRow As Integer, _
                                        ByRef strColumnHedaerCodeIndex As String, _
                                        ByRef strColumnHeaderIndex As String, _
                                        ByRef sOrWorksheetName As String, _
                                        ByRef sFinHeaderCode As String, _
                                        ByRef dtblCFHeader As DataTable) As Boolean

        Try
            gf_ValidateCFHeaderMov = True
            Dim sReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            If Not gf_ValidatedCFHeaderMov(sCode, sDesc, sReturnMsg, iErrorType, dtblCFHeader) Then
                If iErrorType = 1 Then '-- Code Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHedaerCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                Else '-- Code & Desc Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHedaerCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHeaderIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateCFHeaderMov = False
            Else
                sFinHeaderCode = sReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFHeaderMov = False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same two-step lookup as the main category check, but on dtblCFHeader. A missing
    ''' code gives iErrorType 1, and a code and description that do not pair give 2. Since
    ''' gf_RetrieveRecords omits Fin_HeaderCode 2, a header with that key is reported as an
    ''' incorrect code.
    ''' </summary>
    Private Function gf_ValidatedCFHeaderMov(ByRef sCode As String, _
                                 ByRef sDesc As String, _
                                 ByRef sReturnMsg As String, _
                                 ByRef iErrorType As Integer, _
                                 ByRef dtblCFHeader As DataTable) As Boolean

        Try
            gf_ValidatedCFHeaderMov = False
            Dim dtRow() As DataRow
            Dim sCheckCode As String = sCode
            sCheckCode = sCheckCode.Replace("'", "''")
            Dim sCheckDesc As String = sDesc
            sCheckDesc = sCheckDesc.Replace("'", "''")

            With dtblCFHeader
                If .Rows.Count > 0 Then
                    dtRow = .Select("HeaderCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "CF Header Code is incorrect"
                        iErrorType = 1
                        gf_ValidatedCFHeaderMov = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "CF Header Code is incorrect"
                    iErrorType = 1
                    gf_ValidatedCFHeaderMov = False
                    Exit Function
                End If
            End With

            With dtblCFHeader
                If .Rows.Count > 0 Then
                    dtRow = .Select("HeaderCode = '" & sCheckCode & "' AND Description = '" & sCheckDesc & "'")
                    If dtRow.Length > 0 Then
                        gf_ValidatedCFHeaderMov = True
                        sReturnMsg = CType(dtRow(0)("Fin_HeaderCode"), String)
                    Else
                        sReturnMsg = "CF Header Code and Description do not match"
                        iErrorType = 2
                    End If
                Else
                    sReturnMsg = "CF Header Code and Description do not match"
                    iErrorType = 2
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFHeaderMov = False
        End Try
    End Function

#End Region

#Region "Cash Flow Movement - Transaction Header"

    ''' <summary>
    ''' Validates a transaction description code and description on a row, scoped by the header and
    ''' sub category Fin keys found for the same row. On success it stores the
    ''' Fin_TransactionHeaderCode in sFinTransactionHeaderCode. sFinHeaderCode and
    ''' sFinSubCategoryCode must already hold this row's keys when it is called.
    ''' </summary>
    Public Function gf_ValidateCFTransactionHeaderMov(ByRef sCode As String, _
                                    ByRef sDesc As String, _
                                    ByRef tblErrorLog As DataTable, _
                                    ByRef iRow As Integer, _
                                    ByRef strColumnTransDescCodeIndex As String, _
                                    ByRef strColumnTransDescIndex As String, _
                                    ByRef sOrWorksheetName As String, _
                                    ByRef sFinSubCategoryCode As String, _
                                    ByRef sFinHeaderCode As String, _
                                    ByRef sFinTransactionHeaderCode As String, _
                                    ByRef dtblCFTransactionHeader As DataTable, _
                                    ByRef dtblCFTransactionHeaderDetail As DataTable) As Boolean

        Try
            gf_ValidateCFTransactionHeaderMov = True
            Dim sReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            If Not gf_ValidatedCFTransactionHeaderMov(sCode, sDesc, sFinSubCategoryCode, sFinHeaderCode, sReturnMsg, iErrorType, dtblCFTransactionHeader, dtblCFTransactionHeaderDetail) Then
                If iErrorType = 1 Then '-- Code Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnTransDescCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                Else '-- Code & Desc Error
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnTransDescCodeIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnTransDescIndex, iRow + 1, 9, sReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateCFTransactionHeaderMov = False
            Else
                sFinTransactionHeaderCode = sReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFTransactionHeaderMov = False
        End Try
    End Function

    ''' <summary>
    ''' Runs four Select filters and stops at the first that finds nothing. The code must exist,
    ''' belong to sFinHeaderCode, have a detail row linking it to that header and to
    ''' sFinSubCategoryCode with Show set, and match its description. The first three failures give
    ''' iErrorType 1 and the last gives 2. For example, a code under the right header with no detail
    ''' row for the row's sub category fails the third filter with the sub category message.
    ''' </summary>
    Private Function gf_ValidatedCFTransactionHeaderMov(ByRef sCode As String, _
                                     ByRef sDesc As String, _
                                     ByRef sFinSubCategoryCode As String, _
                                     ByRef sFinHeaderCode As String, _
                                     ByRef sReturnMsg As String, _
                                     ByRef iErrorType As Integer, _
                                     ByRef dtblCFTransactionHeader As DataTable, _
                                     ByRef dtblCFTransactionHeaderDetail As DataTable) As Boolean

        Try
            gf_ValidatedCFTransactionHeaderMov = False
            Dim dtRow() As DataRow
            Dim sCheckCode As String = sCode
            sCheckCode = sCheckCode.Replace("'", "''")
            Dim sCheckDesc As String = sDesc
            sCheckDesc = sCheckDesc.Replace("'", "''")

            With dtblCFTransactionHeader
                If .Rows.Count > 0 Then
                    dtRow = .Select("TransactionHeaderCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "CF Transaction Description Code is incorrect"
                        iErrorType = 1
                        gf_ValidatedCFTransactionHeaderMov = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "CF Transaction Description Code is incorrect"
                    iErrorType = 1
                    gf_ValidatedCFTransactionHeaderMov = False
                    Exit Function
                End If
            End With

            With dtblCFTransactionHeader
                If .Rows.Count > 0 Then
                    ' sFinHeaderCode is quoted in this filter, so a header key with no matching
                    ' row, including an empty one, gives no rows and the not-allowed message.
                    dtRow = .Select("Fin_HeaderCode = '" & sFinHeaderCode & "' AND TransactionHeaderCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "This CF Transaction Description Code is not allowed for the selected Cash Flow Header"
                        iErrorType = 1
                        gf_ValidatedCFTransactionHeaderMov = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "This CF Transaction Description Code is not allowed for the selected Cash Flow Header"
                    iErrorType = 1
                    gf_ValidatedCFTransactionHeaderMov = False
                    Exit Function
                End If
            End With

            With dtblCFTransactionHeaderDetail
                If .Rows.Count > 0 Then
                    ' Fin_HeaderCode is unquoted here, unlike the other filters. An empty
                    ' sFinHeaderCode makes the filter invalid, so Select throws. The Catch then
                    ' returns False with iErrorType still 0, and the caller logs both cells with
                    ' the exception's message. Show is compared with the text 'True', so only detail rows
                    ' with Show set will pass.
                    dtRow = .Select("Fin_HeaderCode = " & sFinHeaderCode & " AND Show='True' AND Fin_SubCategoryCode = '" & sFinSubCategoryCode & "' AND TransactionHeaderCode = '" & sCheckCode & "'")
                    If dtRow.Length = 0 Then
                        sReturnMsg = "This CF Transaction Description Code is not allowed for the selected Cash Flow Sub Category"
                        iErrorType = 1
                        gf_ValidatedCFTransactionHeaderMov = False
                        Exit Function
                    End If
                Else
                    sReturnMsg = "This CF Transaction Description Code is not allowed for the selected Cash Flow Sub Category"
                    iErrorType = 1
                    gf_ValidatedCFTransactionHeaderMov = False
                    Exit Function
                End If
            End With

            With dtblCFTransactionHeader
                If .Rows.Count > 0 Then
                    ' This last filter is not scoped by header or sub category. It only requires
                    ' the description to match some row with this code, and the first such row
                    ' supplies the Fin key.
                    dtRow = .Select("TransactionHeaderCode = '" & sCheckCode & "' AND Description = '" & sCheckDesc & "'")
                    If dtRow.Length > 0 Then
                        gf_ValidatedCFTransactionHeaderMov = True
                        sReturnMsg = CType(dtRow(0)("Fin_TransactionHeaderCode"), String)
                    Else
                        sReturnMsg = "CF Transaction Desciption Code and Description do not match"
                        iErrorType = 2
                    End If
                Else
                    sReturnMsg = "CF Transaction Desciption Code and Description do not match"
                    iErrorType = 2
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFTransactionHeaderMov = False
        End Try
    End Function

#End Region

#End Region


#End Region

End Class
