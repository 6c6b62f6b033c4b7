' Validates rows read from Excel worksheets for a cash flow template import, and copies each row
' that passes into an in-memory DataTable supplied by the caller. Each importer walks the first
' table of the dataset row by row. It checks the main category first, then the sub category, whose
' check receives the main category text found by the first. Sheet-specific checks follow, then a
' duplicate lookup against the target table, and a row is added only when every step passed.
' Failures go to the shared error log with a column letter and a 1-based row number and turn the
' function's result False, but the loop keeps going so that all bad rows are reported.
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData

Partial Public Class clsAutomationCFTemplate
    Inherits FMergeBusiness.clsData

#Region "Import Company Year End"
    ''' <summary>
    ''' Validates the cash flow template sheet. Each row needs a known main and sub category, a code
    ''' and description accepted by gf_ValidatedCFTempCodeDesc, and a code, description and sub
    ''' category not already present in dtblCFTemplateMain. Passing rows are appended to
    ''' dtblCFTemplateMain with the template code retrieved for their sub category.
    ''' sFinEntityMainCode and blnIsGroup are only forwarded to gf_RetrieveFinCashFlowTemplateCode.
    ''' The tables are filled in place and never replaced, so the caller sees the added rows.
    ''' </summary>
    Private Function gf_ValidatedImportCFTempExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblCFTemplateMain As DataTable _
        , ByRef sOrWorksheetName As String, ByRef sFinEntityMainCode As String, ByRef blnIsGroup As String, ByRef dtblCFMainCat As DataTable, ByRef dtblCFSubCat As DataTable) As Boolean
        ' Any exception, such as a column name missing from the sheet, jumps to the Catch and ends
        ' the whole loop. Rows already added to dtblCFTemplateMain stay there, while the result
        ' becomes False.
        Try

            ' Starts as True, and every failed check below sets it False. No check returns early,
            ' so the caller gets False if at least one row failed, while the error log lists every
            ' failing row.
            gf_ValidatedImportCFTempExcel = True

            With lExcelDataset
                ' An empty dataset, or a first table with no rows, skips the loop entirely, and
                ' the function returns True with nothing added.
                If .Tables.Count > 0 Then
                    ' Only the first table of the dataset is read as the sheet's rows.
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1
                                ' bOk is reset for every row and gates each later step for this
                                ' row only. A row therefore stops at its first failing stage and
                                ' does not log follow-on errors that would only stem from that
                                ' failure.
                                Dim bOk As Boolean = True
                                Dim sCashFlow_Template_Code As String = ""
                                Dim sCode As String = ""
                                Dim sDescription As String = ""
                                Dim sMainCategory As String = ""
                                Dim sSubCategory As String = ""


                                '1. Main Category 
                                Dim sFinCFMainCatCode As String = ""
                                ' On this sheet the main category sits in columns C and D. The
                                ' validator gets the 0-based row index i and fills sMainCategory,
                                ' which the sub category check needs next.
                                If gf_ValidateCFMainCat(Trim(.Rows(i).Item("MainCategoryCode")) _
                                                        , Trim(.Rows(i).Item("MainCategory")) _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "C" _
                                                        , "D" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFMainCat) = False Then
                                    gf_ValidatedImportCFTempExcel = False
                                    bOk = False
                                End If

                                '2. Sub Category 
                                Dim sFinCFSubCatCode As String = ""
                                ' The sub category check runs only after the main category passed,
                                ' because it receives sMainCategory from that step. It returns the
                                ' sub category code in sFinCFSubCatCode, which keys the template
                                ' code retrieval, the duplicate check and the new row.
                                If bOk = True Then
                                    If gf_ValidateCFSubCat(Trim(.Rows(i).Item("SubCategoryCode")) _
                                                        , Trim(.Rows(i).Item("SubCategory")) _
                                                        , sFinCFSubCatCode _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "E" _
                                                        , "F" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFSubCat) = False Then
                                        gf_ValidatedImportCFTempExcel = False
                                        bOk = False
                                    End If
                                End If

                                'Retrieve Fin Cashflow template Code 
                                If bOk = True Then
                                    ' The retrieved value is what the Excel code and description
                                    ' are judged against below. It is also what gets stored in
                                    ' Fin_CashFlow_Template_Code of the new row.
                                    sCashFlow_Template_Code = gf_RetrieveFinCashFlowTemplateCode(sFinCFSubCatCode, sFinEntityMainCode, blnIsGroup)
                                End If

                                'Cashflow Template Code
                                If bOk = True Then
                                    ' Mode 1 is used for the template code and mode 2 for the
                                    ' description, each judged against sCashFlow_Template_Code.
                                    ' Both run even when the first fails, so one row can log
                                    ' errors on both column A and column B.
                                    If gf_ValidatedCFTempCodeDesc(Trim(.Rows(i).Item("CashFlow_Template_Code")) _
                                        , 1 _
                                        , sCashFlow_Template_Code) = False Then
                                        gf_ValidatedImportCFTempExcel = False
                                        ' Errors are logged against the 1-based sheet row i + 1,
                                        ' while the category validators above receive the 0-based
                                        ' i. Code 9 carries its message text from the error
                                        ' resources.
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 9, resourcesError.GetString("InvalidCashFlowTemplateCodeUsed"), sOrWorksheetName)
                                        bOk = False
                                    End If

                                    ' The description check is not skipped when the code check
                                    ' just failed, since both sit inside the same bOk block
                                    ' evaluated before either sets it.
                                    If gf_ValidatedCFTempCodeDesc(Trim(.Rows(i).Item("Description")) _
                                        , 2 _
                                        , sCashFlow_Template_Code) = False Then
                                        gf_ValidatedImportCFTempExcel = False
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 9, resourcesError.GetString("InvalidDescriptionUsed"), sOrWorksheetName)
                                        bOk = False
                                    End If
                                End If

                                '   4. Check If Fin_CashFlow_Template code and Description Code Used In dtblCFTemplateMain 
                                If bOk = True Then
                                    ' With an empty table there is nothing to collide with, so the
                                    ' first accepted row skips these lookups. Later rows see the
                                    ' rows this loop has already added, so a repeat inside one
                                    ' sheet is caught against its earlier row.
                                    If dtblCFTemplateMain.Rows.Count > 0 Then
                                        Dim sCode_S As String = "" ' Declare variable Code 
                                        Dim sDesc_S As String = "" ' Declare variable Description 
                                        Dim drow_Code As DataRow() '// Declare variable for find Code 
                                        Dim drow_Desc As DataRow() '// Declare variable for find Description 

                                        '//Check If Fin_CashFlow_Template_Code not exits in Table 
                                        sCode_S = Trim(.Rows(i).Item("CashFlow_Template_Code")).Replace("'", "''")
                                        ' Single quotes were doubled so the value stays a valid
                                        ' string literal in the Select filter; for example, A'1
                                        ' becomes 'A''1'. A hit means the code already exists. For
                                        ' instance, if row 0 with CF01 was added and row 1 repeats
                                        ' CF01, code 11 is logged on column A for sheet row 2.
                                        drow_Code = dtblCFTemplateMain.Select("Code = '" & sCode_S & "'")
                                        If drow_Code.Length > 0 Then
                                            gf_ValidatedImportCFTempExcel = False
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 11, "", sOrWorksheetName)
                                            bOk = False
                                        End If
                                        '//Check If Description not exits in Table 
                                        sDesc_S = Trim(.Rows(i).Item("Description")).Replace("'", "''")
                                        ' The description is looked up independently of the code.
                                        ' A row that repeats both therefore logs two code 11
                                        ' errors, one on column A and one on column B.
                                        drow_Desc = dtblCFTemplateMain.Select("Description = '" & sDesc_S & "'")
                                        If drow_Desc.Length > 0 Then
                                            gf_ValidatedImportCFTempExcel = False
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 11, "", sOrWorksheetName)
                                            bOk = False
                                        End If
                                    End If
                                End If
                                ' These are read for every row, including failed ones, but only
                                ' used when the row is added. They are the trimmed Excel values,
                                ' not the quote-doubled copies built for the filters.
                                sCode = Trim(.Rows(i).Item("CashFlow_Template_Code"))
                                sDescription = Trim(.Rows(i).Item("Description"))

                                '   5. Check If Fin_Sub_Category_Code not Exits in Table 
                                If bOk = True Then
                                    If dtblCFTemplateMain.Rows.Count > 0 Then
                                        Dim drow_SubCat_Code As DataRow() '// Declare variable for find Sub Category 
                                        ' Only one template row is allowed per sub category. A
                                        ' second Excel row resolving to the same sub category code
                                        ' is rejected with code 11 on column E, even when its code
                                        ' and description are new.
                                        drow_SubCat_Code = dtblCFTemplateMain.Select("Fin_SubCategoryCode = '" & sFinCFSubCatCode & "'")
                                        If drow_SubCat_Code.Length > 0 Then
                                            gf_ValidatedImportCFTempExcel = False
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", i + 1, 11, "", sOrWorksheetName)
                                            bOk = False
                                        End If
                                    End If
                                End If

                                If bOk = True Then
                                    '### ADD to DataTable 
                                    Dim drowTemplate_New As DataRow '// Declare Variable Row
                                    ' NewRow follows the table's schema, so the four columns set
                                    ' here must exist in dtblCFTemplateMain; any other columns
                                    ' keep their defaults. Once added, the row takes part in the
                                    ' duplicate checks of later rows.
                                    drowTemplate_New = dtblCFTemplateMain.NewRow()
                                    drowTemplate_New("Fin_CashFlow_Template_Code") = sCashFlow_Template_Code
                                    drowTemplate_New("Code") = sCode
                                    drowTemplate_New("Description") = sDescription
                                    drowTemplate_New("Fin_SubCategoryCode") = sFinCFSubCatCode
                                    dtblCFTemplateMain.Rows.Add(drowTemplate_New)
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The error handler is called with False as its second argument, and the result is
            ' forced False, so a sheet whose loop was cut short is never reported as valid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCFTempExcel = False
        End Try
    End Function
    ''' <summary>
    ''' Scans dtblCFTemplateMain and flags every row whose trimmed Fin_CashFlow_Template_Code is not
    ''' blank, logging code 8 against column E at row i + 1 of the table. It keeps scanning after a
    ''' hit, so all such rows are logged. It returns True for an empty table or when every code is
    ''' blank.
    ''' </summary>
    Private Function gf_ValidatedImportCFTempExcelExistsRecord(ByRef tblErrorLog As DataTable, ByRef dtblCFTemplateMain As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_ValidatedImportCFTempExcelExistsRecord = True


            With dtblCFTemplateMain
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        Dim sCode As String = ""
                        Dim sSerialID As String = ""

                        sSerialID = Trim(.Rows(i).Item("Fin_CashFlow_Template_Code"))

                        ' A code that is empty or whitespace only counts as not set and produces
                        ' no error.
                        If sSerialID <> "" Then
                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", i + 1, 8, "", sOrWorksheetName)
                            gf_ValidatedImportCFTempExcelExistsRecord = False
                        End If


                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCFTempExcelExistsRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Validates the movement sheet and appends passing rows to dtblMovement as a sub category, a
    ''' transaction header code and an amount. Checks run in the order main category (A/B), sub
    ''' category (C/D), header (E/F) and transaction header (G/H). Each later check takes a code
    ''' produced by an earlier one, so the order cannot be changed without rewiring those outputs.
    ''' </summary>
    Private Function gf_ValidatedImportCFMovExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblMovement As DataTable _
        , ByRef dtblCFTemplateMain As DataTable, ByRef sOrWorksheetName As String, ByRef sCFtempWorksheetName As String, _
        ByRef dtblCFMainCat As DataTable, ByRef dtblCFSubCat As DataTable, ByRef dtblCFHeader As DataTable _
        , ByRef dtblCFTransactionHeader As DataTable, ByRef dtblCFTransactionHeaderDetail As DataTable) As Boolean
        Try

            ' Same collect-then-report pattern as the template import: it stays True unless some
            ' row fails or an exception ends the loop.
            gf_ValidatedImportCFMovExcel = True


            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1
                                Dim bOK As Boolean = True
                                Dim sMainCategory As String = ""
                                Dim sSubCategory As String = ""
                                Dim sHeader As String = ""
                                Dim sTransactionHeader As String = ""

                                Dim dAmount As Double = 0


                                '1. Fin_Main_Category_Code 
                                Dim sFinCFMainCatCode As String = ""
                                If gf_ValidateCFMainCat(Trim(.Rows(i).Item("MainCategoryCode")) _
                                                        , Trim(.Rows(i).Item("MainCategory")) _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "A" _
                                                        , "B" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFMainCat) = False Then
                                    gf_ValidatedImportCFMovExcel = False
                                    bOK = False
                                End If

                                '2. Fin_Sub_Category_Code 
                                Dim sFinCFSubCatCode As String = ""
                                If bOK = True Then
                                    If gf_ValidateCFSubCat(Trim(.Rows(i).Item("SubCategoryCode")) _
                                                        , Trim(.Rows(i).Item("SubCategory")) _
                                                        , sFinCFSubCatCode _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "C" _
                                                        , "D" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFSubCat) = False Then
                                        gf_ValidatedImportCFMovExcel = False
                                        bOK = False
                                    End If
                                End If

                                '3. clsMovement_table 
                                '   1. Fin_Header_Code
                                Dim sFinCFHeaderCode As String = ""
                                If bOK = True Then
                                    ' Runs only when both categories passed. The header validator
                                    ' returns sFinCFHeaderCode, which the transaction header check
                                    ' needs together with the sub category code.
                                    If gf_ValidateCFHeaderMov(Trim(.Rows(i).Item("HeaderCode")) _
                                                    , Trim(.Rows(i).Item("Header")) _
                                                    , tblErrorLog _
                                                    , i _
                                                    , "E" _
                                                    , "F" _
                                                    , sOrWorksheetName _
                                                    , sFinCFHeaderCode _
                                                    , dtblCFHeader) = False Then
                                        gf_ValidatedImportCFMovExcel = False
                                        bOK = False
                                    End If
                                End If
                                '   2. Fin_Transaction_Type_Code
                                Dim sTransactionHeaderCode As String = ""
                                Dim sTransactionTypeCode As String = ""
                                If bOK = True Then
                                    ' Both the sub category code and the header code from the
                                    ' previous steps are passed in, together with the transaction
                                    ' header tables. The resolved code comes back in
                                    ' sTransactionHeaderCode.
                                    If gf_ValidateCFTransactionHeaderMov(Trim(.Rows(i).Item("TransactionHeaderCode")) _
                                                    , Trim(.Rows(i).Item("TransactionHeader")) _
                                                    , tblErrorLog _
                                                    , i _
                                                    , "G" _
                                                    , "H" _
                                                    , sOrWorksheetName _
                                                    , sFinCFSubCatCode _
                                                    , sFinCFHeaderCode _
                                                    , sTransactionHeaderCode _
                                                    , dtblCFTransactionHeader _
                                                    , dtblCFTransactionHeaderDetail) = False Then
                                        gf_ValidatedImportCFMovExcel = False
                                        bOK = False
                                    End If
                                End If

                                '4. Amount 
                                dAmount = IsDBNumberNull(.Rows(i).Item("Amount"))

                                If bOK = True Then
                                    Dim drowSubCatCode_Mov As DataRow() '// Declare variable for find Description 
                                    ' A movement is keyed by the pair of sub category and
                                    ' transaction header. The same sub category with a different
                                    ' transaction header is accepted, while a repeated pair logs
                                    ' code 11 on both column D and column H. Unlike the template
                                    ' import, this lookup also runs on an empty table, where it
                                    ' simply finds nothing.
                                    drowSubCatCode_Mov = dtblMovement.Select("Fin_SubCategoryCode = '" & sFinCFSubCatCode & "' AND Fin_TransactionHeaderCode = '" & sTransactionHeaderCode & "'")
                                    If drowSubCatCode_Mov.Length > 0 Then

                                        '1. Fin_Sub_Category_Code 
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", i + 1, 11, "", sOrWorksheetName)
                                        '2. Fin_Transaction_Header_Code 
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", i + 1, 11, "", sOrWorksheetName)
                                        gf_ValidatedImportCFMovExcel = False
                                        bOK = False
                                    End If
                                End If

                                If bOK = True Then
                                    '### ADD to DataTable 
                                    Dim drowMovement_New As DataRow '// Declare Variable Row
                                    ' Rows added here are seen by the pair lookup of later sheet
                                    ' rows, so a repeat within one sheet is rejected against its
                                    ' earlier row.
                                    drowMovement_New = dtblMovement.NewRow()
                                    drowMovement_New("Fin_SubCategoryCode") = sFinCFSubCatCode
                                    drowMovement_New("Fin_TransactionHeaderCode") = sTransactionHeaderCode
                                    drowMovement_New("Amount") = dAmount

                                    dtblMovement.Rows.Add(drowMovement_New)
                                End If

                            Next
                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' As in the other importers, an exception makes the whole sheet count as failed, even
            ' if some rows were already added to dtblMovement.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCFMovExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Validates one of three account-level sheets, chosen by iType, and appends passing rows to
    ''' dtblData with a sub category, an account or extra code, and an amount. iType 1 checks the
    ''' COA_Code and Level4 columns against dtbCFTrf. iType 2 checks the same columns without a
    ''' table. iType 3 checks the cash flow extra columns and also receives the main category text.
    ''' Each of these validators writes the resolved code into sAcc.
    ''' </summary>
    Private Function gf_ValidatedImportCFTrfNonCashNCIAcqExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblData As DataTable _
        , ByRef dtblCFTemplateMain As DataTable, ByRef iType As Integer, ByRef sOrWorksheetName As String, ByRef sCFtempWorksheetName As String, _
        ByRef dtblCFMainCat As DataTable, ByRef dtblCFSubCat As DataTable, ByRef dtbCFTrf As DataTable) As Boolean
        Try
            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1
                                Dim bOK As Boolean = True
                                Dim sMainCategory As String = ""
                                Dim sSubCategory As String = ""
                                Dim sAcc As String = ""
                                Dim dAmount As Double = 0


                                '1. Fin_Main_Category_Code 
                                Dim sFinCFMainCatCode As String = ""
                                ' On these sheets the main category is in columns A and B and the
                                ' sub category in C and D, with the account or extra code in E and
                                ' F.
                                If gf_ValidateCFMainCat(Trim(.Rows(i).Item("MainCategoryCode")) _
                                                        , Trim(.Rows(i).Item("MainCategory")) _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "A" _
                                                        , "B" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFMainCat) = False Then
                                    gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                    bOK = False
                                End If

                                '2. Fin_Sub_Category_Code 
                                Dim sFinCFSubCatCode As String = ""
                                If bOK = True Then
                                    If gf_ValidateCFSubCat(Trim(.Rows(i).Item("SubCategoryCode")) _
                                                        , Trim(.Rows(i).Item("SubCategory")) _
                                                        , sFinCFSubCatCode _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "C" _
                                                        , "D" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFSubCat) = False Then
                                        gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                        bOK = False
                                    End If
                                End If

                                ' With any iType other than 1, 2 or 3, no third check runs and
                                ' sAcc stays empty.
                                If iType = 1 Then

                                    If bOK = True Then
                                        '3. Fin_COA_Code 
                                        If gf_ValidateCFTrf(Trim(.Rows(i).Item("COA_Code")) _
                                                                , Trim(.Rows(i).Item("Level4")) _
                                                                , sAcc _
                                                                , tblErrorLog _
                                                                , i _
                                                                , "E" _
                                                                , "F" _
                                                                , sOrWorksheetName _
                                                                , dtbCFTrf) = False Then
                                            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                            bOK = False
                                        End If
                                    End If
                                ElseIf iType = 2 Then
                                    If bOK = True Then
                                        '3. Fin_COA_Code 
                                        If gf_ValidateCFNonCash(Trim(.Rows(i).Item("COA_Code")) _
                                                                , Trim(.Rows(i).Item("Level4")) _
                                                                , sAcc _
                                                                , tblErrorLog _
                                                                , i _
                                                                , "E" _
                                                                , "F" _
                                                                , sOrWorksheetName) = False Then
                                            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                            bOK = False
                                        End If
                                    End If
                                ElseIf iType = 3 Then
                                    ' For iType 3 the main category text from step 1 is passed on
                                    ' to the extra code check, and the resolved extra code comes
                                    ' back in sAcc.
                                    If bOK = True Then
                                        '3. Fin_CashFlow_Extra_Code 
                                        If gf_ValidateCFNCIAcq(Trim(.Rows(i).Item("CashFlow_Extra_Code")) _
                                                                , Trim(.Rows(i).Item("CashFlowExtra")) _
                                                                , tblErrorLog _
                                                                , i _
                                                                , "E" _
                                                                , "F" _
                                                                , sOrWorksheetName _
                                                                , sAcc _
                                                                , sMainCategory) = False Then
                                            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                            bOK = False
                                        End If
                                    End If
                                End If


                                '4. Amount 
                                dAmount = IsDBNumberNull(.Rows(i).Item("Amount"))

                                If bOK = True Then
                                    ' Only types 2 and 3 look for a repeated pair of sub category
                                    ' and code; type 1 rows are added without this lookup.
                                    If iType = 2 Or iType = 3 Then
                                        Dim strCodeName As String = ""
                                        ' The filter column follows the type: iType 2 keeps
                                        ' accounts in Fin_COA_Code and iType 3 in
                                        ' Fin_CashFlow_Extra_Code, matching where the row is
                                        ' written below. For example, iType 3 with sub category S1
                                        ' and extra code X1 builds the filter Fin_SubCategoryCode
                                        ' = 'S1' AND Fin_CashFlow_Extra_Code = 'X1'. A hit logs
                                        ' code 11 on columns D and F.
                                        If iType = 2 Then
                                            strCodeName = "Fin_COA_Code"
                                        Else : strCodeName = "Fin_CashFlow_Extra_Code"
                                        End If
                                        Dim drow_Amount As DataRow() '// Declare variable for find Description 
                                        drow_Amount = dtblData.Select("Fin_SubCategoryCode = '" & sFinCFSubCatCode & "' AND " & strCodeName & " = '" & sAcc & "'")
                                        If drow_Amount.Length > 0 Then

                                            '1. Fin_Sub_Category_Code 
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", i + 1, 11, "", sOrWorksheetName)
                                            '2. Account 
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", i + 1, 11, "", sOrWorksheetName)
                                            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
                                            bOK = False
                                        End If
                                    End If
                                End If

                                If bOK = True Then
                                    '### ADD to DataTable 
                                    Dim drowMovement_New As DataRow '// Declare Variable Row
                                    drowMovement_New = dtblData.NewRow()
                                    drowMovement_New("Fin_SubCategoryCode") = sFinCFSubCatCode
                                    ' Types 1 and 2 both write Fin_COA_Code. Every other value of
                                    ' iType, including one outside 1 to 3, writes
                                    ' Fin_CashFlow_Extra_Code, so dtblData must carry the column
                                    ' that its type needs.
                                    If iType = 1 Or iType = 2 Then
                                        drowMovement_New("Fin_COA_Code") = sAcc
                                    Else
                                        drowMovement_New("Fin_CashFlow_Extra_Code") = sAcc
                                    End If
                                    drowMovement_New("Amount") = dAmount

                                    dtblData.Rows.Add(drowMovement_New)
                                End If

                            Next
                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCFTrfNonCashNCIAcqExcel = False
        End Try
    End Function


    ''' <summary>
    ''' Validates the working capital sheet and appends passing rows to dtblWorkCapital with only a
    ''' sub category and a transaction header code; no amount is read. It follows the movement
    ''' import's order of checks. The header, however, is validated by gf_ValidateCFHeaderWorkCap
    ''' without a header table, and the duplicate rule is per sub category alone.
    ''' </summary>
    Private Function gf_ValidatedImportCFWorkCapExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblWorkCapital As DataTable _
        , ByRef dtblCFTemplateMain As DataTable, ByRef sOrWorksheetName As String, ByRef sCFtempWorksheetName As String, ByRef dtblCFMainCat As DataTable _
        , ByRef dtblCFSubCat As DataTable, ByRef dtblCFTransactionHeader As DataTable, ByRef dtblCFTransactionHeaderDetail As DataTable) As Boolean
        Try


            gf_ValidatedImportCFWorkCapExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1
                                Dim bOK As Boolean = True
                                Dim sMainCategory As String = ""
                                Dim sSubCategory As String = ""
                                Dim sHeader As String = ""
                                Dim sTransactionHeader As String = ""


                                '1. Fin_Main_Category_Code 
                                Dim sFinCFMainCatCode As String = ""
                                ' The columns match the movement sheet: main category A/B, sub
                                ' category C/D, header E/F and transaction header G/H.
                                If gf_ValidateCFMainCat(Trim(.Rows(i).Item("MainCategoryCode")) _
                                                        , Trim(.Rows(i).Item("MainCategory")) _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "A" _
                                                        , "B" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFMainCat) = False Then
                                    gf_ValidatedImportCFWorkCapExcel = False
                                    bOK = False
                                End If

                                '2. Fin_Sub_Category_Code 
                                Dim sFinCFSubCatCode As String = ""
                                If bOK = True Then
                                    If gf_ValidateCFSubCat(Trim(.Rows(i).Item("SubCategoryCode")) _
                                                        , Trim(.Rows(i).Item("SubCategory")) _
                                                        , sFinCFSubCatCode _
                                                        , tblErrorLog _
                                                        , i _
                                                        , "C" _
                                                        , "D" _
                                                        , sOrWorksheetName _
                                                        , sMainCategory _
                                                        , dtblCFSubCat) = False Then
                                        gf_ValidatedImportCFWorkCapExcel = False
                                        bOK = False
                                    End If
                                End If


                                '3. clsMovement_table 
                                '   1. Fin_Header_Code
                                Dim sFinCFHeaderCode As String = ""
                                If bOK = True Then
                                    If gf_ValidateCFHeaderWorkCap(Trim(.Rows(i).Item("HeaderCode")) _
                                                    , Trim(.Rows(i).Item("Header")) _
                                                    , tblErrorLog _
                                                    , i _
                                                    , "E" _
                                                    , "F" _
                                                    , sOrWorksheetName _
                                                    , sFinCFHeaderCode) = False Then
                                        gf_ValidatedImportCFWorkCapExcel = False
                                        bOK = False
                                    End If
                                End If
                                '   2. Fin_Transaction_Type_Code
                                Dim sTransactionHeaderCode As String = ""
                                Dim sTransactionTypeCode As String = ""
                                If bOK = True Then
                                    ' The transaction header is resolved with the same validator
                                    ' the movement import uses, fed by this sheet's sub category
                                    ' and header codes.
                                    If gf_ValidateCFTransactionHeaderMov(Trim(.Rows(i).Item("TransactionHeaderCode")) _
                                                    , Trim(.Rows(i).Item("TransactionHeader")) _
                                                    , tblErrorLog _
                                                    , i _
                                                    , "G" _
                                                    , "H" _
                                                    , sOrWorksheetName _
                                                    , sFinCFSubCatCode _
                                                    , sFinCFHeaderCode _
                                                    , sTransactionHeaderCode _
                                                    , dtblCFTransactionHeader _
                                                    , dtblCFTransactionHeaderDetail) = False Then
                                        gf_ValidatedImportCFWorkCapExcel = False
                                        bOK = False
                                    End If
                                End If

                                If bOK = True Then
                                    ' Each sub category may appear only once, so a second row with
                                    ' the same sub category is rejected with code 7 against column
                                    ' C even when its transaction header differs. The first
                                    ' accepted row skips the lookup because the table is still
                                    ' empty.
                                    If dtblWorkCapital.Rows.Count > 0 Then
                                        Dim drowCodeAtt_WorkCap As DataRow() '// Declare variable for find Description 
                                        drowCodeAtt_WorkCap = dtblWorkCapital.Select("Fin_SubCategoryCode = '" & sFinCFSubCatCode & "'")
                                        If drowCodeAtt_WorkCap.Length > 0 Then

                                            '1. Fin_Type 
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", i + 1, 7, "", sOrWorksheetName)
                                            gf_ValidatedImportCFWorkCapExcel = False
                                            bOK = False
                                        End If
                                    End If
                                End If

                                If bOK = True Then
                                    '### ADD to DataTable 
                                    Dim drowWorkCapital_New As DataRow '// Declare Variable Row
                                    ' Only these two columns are set; any other columns of
                                    ' dtblWorkCapital keep their defaults. The added row takes
                                    ' part in the sub category lookup for later sheet rows.
                                    drowWorkCapital_New = dtblWorkCapital.NewRow()
                                    drowWorkCapital_New("Fin_SubCategoryCode") = sFinCFSubCatCode
                                    drowWorkCapital_New("Fin_TransactionHeaderCode") = sTransactionHeaderCode
                                    dtblWorkCapital.Rows.Add(drowWorkCapital_New)
                                End If

                            Next
                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' An exception ends the loop, keeps the rows already added, and makes the result
            ' False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCFWorkCapExcel = False
        End Try
    End Function

#End Region

End Class
