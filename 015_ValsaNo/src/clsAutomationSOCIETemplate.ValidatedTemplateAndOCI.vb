' Validates rows read from Excel worksheets (the first table of a DataSet) for SOCIE template and
' OCI imports, and builds rows for the SOCIE template and OCI tables from the rows that pass. Each
' problem goes to an error-log table through
' pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error. Every function walks all rows
' rather than stopping at the first failure, so one pass collects every error; a per-row continue
' flag stops later checks on that row, and the return value turns False on any error.
' gf_ValidatedImportCommon resolves the main and sub category codes used by both imports, and
' gf_ValidatedImportTBLCommon cross-checks an OCI row's sub category against the template table,
' which only takes effect when that table already holds rows. Exceptions go to
' gclsError.gf_ErrorHandler and make the function return False.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports RalviRel

Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

#Region "Validation"

#Region "Import SOCIE Template"
    ''' <summary>
    ''' Checks that each row has its required columns filled and that Amount, when given, is a
    ''' non-negative number without a decimal point. Each error carries a column letter from A to M
    ''' paired with the field checked, and the row number lngCounter + 1, so the first data row is
    ''' reported as row 1.
    ''' </summary>
    Private Function pf_ImportTransferExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        ' Tracks only whether the two main category fields of the current row are present; it
        ' decides whether the remaining columns are checked at all.
        Dim blnValid As Boolean
        Dim lngCounter As Integer
        Dim strSplits() As String

        Try
            ' Starts True and is only ever set False, so one bad row fails the whole sheet while
            ' the loop still goes on to report errors in later rows.
            pf_ImportTransferExcelValidation = True

            With lExcelDataset
                ' A dataset with no tables, or a first table with no rows, returns True with
                ' nothing logged.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lngCounter = 0 To .Rows.Count - 1
                                ' Reset for every row so a failure in one row never suppresses the
                                ' checks of the next.
                                blnValid = True
                                ''Mandatory Validation
                                If IsDBStrNull(.Rows(lngCounter)("MainCategoryCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", lngCounter + 1, 0, "SOCIE Main Category Code", sOrWorksheetName)
                                    pf_ImportTransferExcelValidation = False
                                    blnValid = False
                                End If

                                If IsDBStrNull(.Rows(lngCounter)("MainCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", lngCounter + 1, 0, "SOCIE Main Category", sOrWorksheetName)
                                    pf_ImportTransferExcelValidation = False
                                    blnValid = False
                                End If

                                ' Unlike the two checks above, these checks do not clear blnValid,
                                ' so every blank column from C to L is logged for the same row.
                                If blnValid Then
                                    If IsDBStrNull(.Rows(lngCounter)("SubCategoryCode")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", lngCounter + 1, 0, "SOCIE Sub Category Code", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("SubCategory")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", lngCounter + 1, 0, "SOCIE Sub Category", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("TranxMainCode")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", lngCounter + 1, 0, "SOCIE Transaction Main Code", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("TranxMain")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", lngCounter + 1, 0, "SOCIE Transaction Main", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("TranxSubCode")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", lngCounter + 1, 0, "SOCIE Transaction Sub Code", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("TranxSub")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", lngCounter + 1, 0, "SOCIE Transaction Sub", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("DRAccCode")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", lngCounter + 1, 0, "Dr Account Code", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("DRAccDesc")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", lngCounter + 1, 0, "Dr Account Description", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("CRAccCode")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", lngCounter + 1, 0, "Cr Account Code", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lngCounter)("CRAccDesc")).Length = 0 Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "L", lngCounter + 1, 0, "Cr Account Description", sOrWorksheetName)
                                        pf_ImportTransferExcelValidation = False
                                    End If

                                    ' A blank Amount is accepted and skips all amount checks.
                                    If IsDBStrNull(.Rows(lngCounter)("Amount")) <> "" Then
                                        ' Text that is not numeric logs code 2 and skips the sign
                                        ' and decimal checks.
                                        If Not IsNumeric(.Rows(lngCounter)("Amount")) Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "M", lngCounter + 1, 2, "", sOrWorksheetName)
                                            pf_ImportTransferExcelValidation = False

                                        Else
                                            ' A negative value logs code 10, but the decimal check
                                            ' below still runs, so "-1.5" logs both code 10 and
                                            ' code 3 for column M.
                                            If IsDBNumberNull(.Rows(lngCounter)("Amount")) < 0 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "M", lngCounter + 1, 10, "", sOrWorksheetName)
                                                pf_ImportTransferExcelValidation = False
                                            End If

                                            ' The decimal check is textual: "150.50" splits into
                                            ' {"150", "50"}, length 2, and logs code 3, while
                                            ' "150" gives one part and passes. Any value whose
                                            ' text contains a dot is rejected, even "150.00".
                                            strSplits = Trim(IsDBStrNull(.Rows(lngCounter)("Amount"))).Split(".")

                                            If strSplits.Length > 1 Then
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "M", lngCounter + 1, 3, "", sOrWorksheetName)
                                                pf_ImportTransferExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors logged before the exception stay in tblErrorLog; the function just reports
            ' failure.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportTransferExcelValidation = False
        End Try
    End Function

#End Region

#End Region

#Region "Validated Import Excel"

    ''' <summary>
    ''' Validates each SOCIE template row and appends accepted rows to dtblSOCIETemplateMain, which
    ''' the caller keeps. Per row it resolves categories through gf_ValidatedImportCommon, looks up
    ''' the Fin template code from the sub category, entity code and group flag, checks code and
    ''' description with gf_ValidatedSOCIETempCodeDesc, then rejects duplicates of rows already in
    ''' the table. Because accepted rows are added inside the loop, a later row repeating an earlier
    ''' row's code, description or sub category is rejected.
    ''' </summary>
    Private Function gf_ValidatedImportSOCIETempExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblSOCIETemplateMain As DataTable, ByRef sOrWorksheetName As String, ByRef sFinEntityMainCode As String, ByRef blnIsGroup As String) As Boolean
        Dim lngCounter As Integer
        Dim blnContinue As Boolean
        Dim strFinSOCIETemplateCode As String
        Dim strCode As String
        Dim strDescription As String
        Dim strFinSOCIEMainCategoryCode As String
        Dim strFinSOCIESubCategoryCode As String
        Dim lngFinSOCIESubCategoryRowCount As DataRow()
        Dim dtrSOCIETemplateMain As DataRow
        Dim strFinSOCIETemplateSearchCode As String
        Dim strSOCIETempSearchDesc As String
        Dim lngFinSOCIETempCodeRowCount() As DataRow
        Dim lngFinSOCIESearchDescRowCount() As DataRow

        Try
            gf_ValidatedImportSOCIETempExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lngCounter = 0 To .Rows.Count - 1
                                ' All per-row values are cleared so nothing from the previous row
                                ' can reach the new row's output.
                                blnContinue = True
                                strFinSOCIETemplateCode = ""
                                strCode = ""
                                strDescription = ""
                                strFinSOCIEMainCategoryCode = ""
                                strFinSOCIESubCategoryCode = ""
                                ''''''''''''''''''''''''' Common '''''''''''''''''''''''''''''''
                                If gf_ValidatedImportCommon(lExcelDataset, lngCounter, tblErrorLog, blnContinue, strFinSOCIEMainCategoryCode, strFinSOCIESubCategoryCode, sOrWorksheetName) = False Then
                                    gf_ValidatedImportSOCIETempExcel = False
                                    blnContinue = False
                                End If

                                If blnContinue Then
                                    '--- Retrieve Fin_SOCIE_Template_Code
                                    strFinSOCIETemplateCode = gf_RetrieveFinSOCIETemplateCode(strFinSOCIESubCategoryCode, sFinEntityMainCode, blnIsGroup)
                                End If

                                If blnContinue Then
                                    '--- Validate SOCIE_Template_Code Code
                                    If gf_ValidatedSOCIETempCodeDesc(Trim(.Rows(lngCounter)("SOCIE_Template_Code")), SearchCodeDesc.SOCIETempCode, strFinSOCIETemplateCode) = False Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", lngCounter + 1, 9, clsError.resourcesError.GetString("InvalidSOCIETemplateCodeUsed"), sOrWorksheetName)
                                        gf_ValidatedImportSOCIETempExcel = False
                                        blnContinue = False
                                    End If

                                    '---Validate SOCIE Template Description
                                    If gf_ValidatedSOCIETempCodeDesc(Trim(.Rows(lngCounter)("Description")), SearchCodeDesc.SOCIETempDesc, strFinSOCIETemplateCode) = False Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", lngCounter + 1, 9, clsError.resourcesError.GetString("InvalidDescriptionUsed"), sOrWorksheetName)
                                        gf_ValidatedImportSOCIETempExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                If blnContinue Then
                                    ' When the table is still empty, for example on the first
                                    ' accepted row of an empty table, the duplicate checks are
                                    ' skipped.
                                    If dtblSOCIETemplateMain.Rows.Count > 0 Then
                                        strFinSOCIETemplateSearchCode = Trim(.Rows(lngCounter)("SOCIE_Template_Code"))
                                        ' ---Used Rep to replace special characters ' that is deu to error raised Unclosed quotation mark after character string
                                        strFinSOCIETemplateSearchCode = strFinSOCIETemplateSearchCode.Replace("'", "''")
                                        ' Any existing row with the same Code logs code 11 against
                                        ' column A.
                                        lngFinSOCIETempCodeRowCount = dtblSOCIETemplateMain.Select("Code = '" & strFinSOCIETemplateSearchCode & "'")
                                        If lngFinSOCIETempCodeRowCount.Length > 0 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", lngCounter + 1, 11, "", sOrWorksheetName)
                                            gf_ValidatedImportSOCIETempExcel = False
                                            blnContinue = False
                                        End If

                                        strSOCIETempSearchDesc = Trim(.Rows(lngCounter)("Description"))
                                        ' --- Used Rep() to replace special characters ' that is duel to error raised Unclosed quotation mark after character string '
                                        strSOCIETempSearchDesc = strSOCIETempSearchDesc.Replace("'", "''")
                                        ' The description check runs even when the code check just
                                        ' failed, so one row can log duplicates in both A and B.
                                        lngFinSOCIESearchDescRowCount = dtblSOCIETemplateMain.Select("Description = '" & strSOCIETempSearchDesc & "'")
                                        If lngFinSOCIESearchDescRowCount.Length > 0 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", lngCounter + 1, 11, "", sOrWorksheetName)
                                            gf_ValidatedImportSOCIETempExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                ' Read for every row, but used only when the row is finally added.
                                strCode = Trim(.Rows(lngCounter)("SOCIE_Template_Code"))
                                strDescription = Trim(.Rows(lngCounter)("Description"))

                                '---Validate SOCIE Sub Category Code
                                If blnContinue Then
                                    If dtblSOCIETemplateMain.Rows.Count > 0 Then
                                        ' Uses the Fin sub category code from
                                        ' gf_ValidatedImportCommon, so each sub category can back
                                        ' at most one template row; a repeat logs code 11 against
                                        ' column E.
                                        lngFinSOCIESubCategoryRowCount = dtblSOCIETemplateMain.Select("Fin_SOCIE_SubCategoryCode = '" & strFinSOCIESubCategoryCode & "'")
                                        If lngFinSOCIESubCategoryRowCount.Length > 0 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", lngCounter + 1, 11, "", sOrWorksheetName)
                                            gf_ValidatedImportSOCIETempExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                If blnContinue Then
                                    ' The new row gets the Fin template code, the trimmed code and
                                    ' description, and the Fin sub category code; any other
                                    ' columns of the table keep their defaults.
                                    dtrSOCIETemplateMain = dtblSOCIETemplateMain.NewRow
                                    dtrSOCIETemplateMain("Fin_SOCIE_Template_Code") = strFinSOCIETemplateCode
                                    dtrSOCIETemplateMain("Code") = strCode
                                    dtrSOCIETemplateMain("Description") = strDescription
                                    dtrSOCIETemplateMain("Fin_SOCIE_SubCategoryCode") = strFinSOCIESubCategoryCode
                                    dtblSOCIETemplateMain.Rows.Add(dtrSOCIETemplateMain)
                                End If

                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Rows added before the exception remain in dtblSOCIETemplateMain.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportSOCIETempExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the main category code and name from the given row and validates them with
    ''' gf_ValidateSOCIEMainCat under columns A and B. Only if that passes does it validate the sub
    ''' category with gf_ValidateSOCIESubCat under columns C and D, passing the resolved main
    ''' category code. Resolved codes come back through sFinSOCIEMainCategoryCode and
    ''' sFinSOCIESubCategoryCode. Callers set blnContinue True first, since a False on entry skips
    ''' the sub category step; it is set False here on failure.
    ''' </summary>
    Private Function gf_ValidatedImportCommon(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef tblErrorLog As DataTable, ByRef blnContinue As Boolean, ByRef sFinSOCIEMainCategoryCode As String, ByRef sFinSOCIESubCategoryCode As String, ByRef sOrWorksheetName As String) As Boolean
        Dim strMainCategoryCode As String
        Dim strMainCategory As String
        Dim strSubCategoryCode As String
        Dim strSubCategory As String

        Try
            gf_ValidatedImportCommon = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no rows the function returns True and leaves both output codes
                        ' untouched; an iRowIndex past the last row raises an exception, which is
                        ' caught and returns False.
                        If .Rows.Count > 0 Then

                            strMainCategoryCode = Trim(.Rows(iRowIndex)("MainCategoryCode"))
                            strMainCategory = Trim(.Rows(iRowIndex)("MainCategory"))

                            ' The row index goes to the validator zero-based, unlike the
                            ' lngCounter + 1 used where this file logs errors itself.
                            If gf_ValidateSOCIEMainCat(strMainCategoryCode, strMainCategory, tblErrorLog, iRowIndex, "A", "B", sOrWorksheetName, sFinSOCIEMainCategoryCode) = False Then
                                gf_ValidatedImportCommon = False
                                blnContinue = False
                            End If

                            If blnContinue Then
                                strSubCategoryCode = Trim(.Rows(iRowIndex)("SubCategoryCode"))
                                strSubCategory = Trim(.Rows(iRowIndex)("SubCategory"))

                                ' Relies on sFinSOCIEMainCategoryCode having been filled by the
                                ' main category call just above.
                                If gf_ValidateSOCIESubCat(strSubCategoryCode, strSubCategory, sFinSOCIESubCategoryCode, tblErrorLog, iRowIndex, "C", "D", sOrWorksheetName, sFinSOCIEMainCategoryCode) = False Then
                                    gf_ValidatedImportCommon = False
                                    blnContinue = False
                                End If
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The output codes may be partly filled when an exception occurs, but the False result
            ' stops the caller from using them.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Cross-checks that an OCI row's Fin sub category code, as resolved by
    ''' gf_ValidatedImportCommon, appears in dtblSOCIETemplateMain. It does nothing when blnContinue
    ''' is already False, so a row that failed earlier gets no second error. When the template table
    ''' is empty the check is skipped and the row passes.
    ''' </summary>
    Private Function gf_ValidatedImportTBLCommon(ByRef blnContinue As Boolean, ByRef dtblSOCIETemplateMain As DataTable, ByRef iRowIndex As Integer, ByRef sFinSOCIESubCategoryCode As String, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef sSOCIEtempWorksheetName As String) As Boolean
        Dim strError As String

        Dim rowFins() As DataRow

        Try
            gf_ValidatedImportTBLCommon = True

            If blnContinue = True Then
                ''-------- Validation (OCI Worksheet: SOCIE Transac Sub Category and SOCIE Sub Category of SOCIE Template worksheet)
                If dtblSOCIETemplateMain.Rows.Count > 0 Then
                    rowFins = dtblSOCIETemplateMain.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")
                    If rowFins.Length = 0 Then
                        ' The message names the template worksheet so the user knows which sheet
                        ' to compare; it is logged with code 9 against column C.
                        strError = "This SOCIE subcategory record does not appear at " & sSOCIEtempWorksheetName & " worksheet"
                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", iRowIndex + 1, 9, strError, sOrWorksheetName)
                        ' Clears both flags so the caller's later steps skip this row, even though
                        ' the caller also acts on the return value.
                        gf_ValidatedImportTBLCommon = False : blnContinue = False
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportTBLCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Validates each OCI row and appends accepted rows to dtblOCI. Each row passes through a
    ''' chain: common category validation, the cross-check against the template table, the OCI main
    ''' transaction (columns E and F) resolving a Fin main code, then the OCI sub transaction
    ''' (columns G and H) resolved under that main code. A failing step stops the later steps for
    ''' that row, and only rows passing all of them are added.
    ''' </summary>
    Private Function gf_ValidatedImportOCIExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblOCI As DataTable, ByRef dtblSOCIETemplateMain As DataTable, ByRef sOrWorksheetName As String, ByRef sSOCIEtempWorksheetName As String) As Boolean

        Dim lngCounter As Integer
        Dim blnContinue As Boolean
        Dim dblAmount As Double

        Dim strOCITranxMainCode As String
        Dim strOCITranxMain As String
        Dim strFinOCIMainTranxCode As String

        Dim strOCITranxSubCode As String
        Dim strOCITranxSub As String
        Dim strFinOCISubTranxCode As String

        Dim strSOCIESubCategoryCode As String

        Dim strFinSOCIESubCategoryCode As String

        Dim dtrOCI As DataRow

        Try
            gf_ValidatedImportOCIExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For lngCounter = 0 To .Rows.Count - 1
                                ' Every per-row value is reset so a rejected row cannot leave
                                ' codes or an amount for the next row.
                                blnContinue = True
                                strSOCIESubCategoryCode = ""
                                strFinSOCIESubCategoryCode = ""
                                strFinOCIMainTranxCode = ""
                                strFinOCISubTranxCode = ""
                                dblAmount = 0

                                ' strSOCIESubCategoryCode sits in the main category output slot
                                ' and receives that code; strFinSOCIESubCategoryCode receives the
                                ' sub category code used for the cross-check and the new row.
                                If gf_ValidatedImportCommon(lExcelDataset, lngCounter, tblErrorLog, blnContinue, strSOCIESubCategoryCode, strFinSOCIESubCategoryCode, sOrWorksheetName) = False Then
                                    gf_ValidatedImportOCIExcel = False : blnContinue = False
                                End If

                                ' Called for every row; it checks blnContinue itself, so a row
                                ' that failed common validation is not checked again.
                                If gf_ValidatedImportTBLCommon(blnContinue, dtblSOCIETemplateMain, lngCounter, strFinSOCIESubCategoryCode, tblErrorLog, sOrWorksheetName, sSOCIEtempWorksheetName) = False Then
                                    gf_ValidatedImportOCIExcel = False : blnContinue = False
                                End If

                                ''------------ Validations not in conflicting with common validation

                                ''-------- Validation (OCI Worksheet: OCI Main Transaction and OCI Sub Transaction)
                                If blnContinue Then
                                    strOCITranxMainCode = Trim(.Rows(lngCounter)("OCITranxMainCode"))
                                    strOCITranxMain = Trim(.Rows(lngCounter)("OCITranxMain"))

                                    ' The Fin main transaction code filled here is the input that
                                    ' the sub transaction check below needs.
                                    If gf_ValidateOCIMainTranx(strOCITranxMainCode, strOCITranxMain, tblErrorLog, lngCounter, "E", "F", sOrWorksheetName, strFinOCIMainTranxCode) = False Then
                                        gf_ValidatedImportOCIExcel = False : blnContinue = False
                                    End If
                                End If

                                If blnContinue Then
                                    strOCITranxSubCode = Trim(.Rows(lngCounter)("OCITranxSubCode"))
                                    strOCITranxSub = Trim(.Rows(lngCounter)("OCITranxSub"))

                                    If gf_ValidateOCISubTranx(strOCITranxSubCode, strOCITranxSub, tblErrorLog, lngCounter, "G", "H", sOrWorksheetName, strFinOCIMainTranxCode, strFinOCISubTranxCode) = False Then
                                        gf_ValidatedImportOCIExcel = False : blnContinue = False
                                    End If
                                End If

                                ' Amount is read for every row and is not validated in this
                                ' function; it only reaches dtblOCI when the row is accepted.
                                dblAmount = IsDBNumberNull(.Rows(lngCounter)("Amount"))

                                '---- Add data into OCI datatable (insert into database)
                                If blnContinue Then
                                    ' The new row links to the template through
                                    ' Fin_SOCIE_SubCategoryCode and stores the resolved OCI sub
                                    ' transaction code as Fin_OtherSubCategoryCode, with the
                                    ' amount.
                                    dtrOCI = dtblOCI.NewRow
                                    dtrOCI("Fin_SOCIE_SubCategoryCode") = strFinSOCIESubCategoryCode
                                    dtrOCI("Fin_OtherSubCategoryCode") = strFinOCISubTranxCode
                                    dtrOCI("Amount") = dblAmount
                                    dtblOCI.Rows.Add(dtrOCI)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Rows added to dtblOCI before the exception remain there, though the False result
            ' reports the import as failed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportOCIExcel = False
        End Try
    End Function


#End Region

End Class
