' Imports SOCIE, prior-year adjustment and transfer worksheet rows, validating each row against
' the SOCIE master tables and copying only rows that pass every check into tables supplied by the
' caller. Each import method reads the first table of the worksheet DataSet and runs the same
' chain of checks per row: common checks, the template check, main transaction, section rule and
' sub transaction; transfers also check debit and credit accounts. Failures go into tblErrorLog
' through ps_ImportCFTempExcelValidation_Error as a column letter, a one-based row number and the
' sheet name. The category lookups query master tables filtered by clsData.GroupId, and their
' public wrappers turn a failure into log entries and a success into the Fin code.
Imports System.Data.SqlClient
Imports System.Text

Imports Microsoft.Office.Interop

Imports FMergeControl
Imports FMergeBusiness
Imports RalviRel


Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

#Region "Import & Validation SOCIE"
    ''' <summary>
    ''' Validates every row of the SOCIE sheet and adds each fully valid row to dtblSOCIE as sub
    ''' category code, sub transaction code and amount. The result is True only when no row failed
    ''' and no exception was raised, but valid rows are added even when other rows fail, so
    ''' dtblSOCIE can hold part of the sheet while the method returns False.
    ''' </summary>
    Private Function gf_ValidatedImportSOCIEExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                   ByRef dtblSOCIE As DataTable, ByRef dtblSOCIETemplateMain As DataTable, _
                                                   ByRef sOrWorksheetName As String, ByRef sSOCIEtempWorksheetName As String) As Boolean

        Dim lExcelDatatable As DataTable
        Dim iRow As Integer

        Dim sFinSOCIEMainCategoryCode As String
        Dim sFinSOCIESubCategoryCode As String

        Dim sFinSOCIETranxMain As String
        Dim sFinSOCIETranxMainCode As String

        Dim sFinSOCIETranxSubCode As String

        Dim sErrDesc As String
        ' bVal is the overall result: it starts True and any failing row or exception sets it to
        ' False, and nothing sets it back.
        Dim bVal As Boolean = True
        ' Despite its name, sIsError True means the current row is still valid; each failing check
        ' sets it False, and every later check in the chain is gated on it.
        Dim sIsError As Boolean
        Dim dAmount As Double

        Dim drSOCIE As DataRow

        Try

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lExcelDatatable = .Tables(0)

                    If lExcelDatatable.Rows.Count > 0 Then
                        For iRow = 0 To lExcelDatatable.Rows.Count - 1 'To get row value of datatable
                            ' Reset per row so a failure on one row never suppresses checks or
                            ' output for the next row.
                            sIsError = True

                            sFinSOCIEMainCategoryCode = ""
                            sFinSOCIESubCategoryCode = ""

                            sFinSOCIETranxMainCode = ""
                            sFinSOCIETranxMain = ""

                            sErrDesc = ""
                            sFinSOCIETranxSubCode = ""

                            dAmount = 0

                            ' The common check runs on every row and gets sIsError by reference;
                            ' if it returns False the row is marked invalid here as well.
                            If Not gf_ValidatedImportCommon(lExcelDataset, iRow, tblErrorLog, sIsError, sFinSOCIEMainCategoryCode, sFinSOCIESubCategoryCode, sOrWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            ' This runs without an sIsError gate but receives the flag, so it sees
                            ' whether the common check already failed; the sub category code it
                            ' gets comes from the common check.
                            If Not gf_ValidatedImportTBLCommon(sIsError, dtblSOCIETemplateMain, iRow, sFinSOCIESubCategoryCode, tblErrorLog, sOrWorksheetName, sSOCIEtempWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            If sIsError = True Then
                                ' The main transaction code and description cells are trimmed
                                ' before lookup; a failure is logged against columns E and F, and
                                ' on success the Fin main transaction code and value come back by
                                ' reference for the next two checks.
                                If Not gf_ValidateSOCIEMainTranx(Trim(lExcelDatatable.Rows(iRow)("TranxMainCode")), Trim(lExcelDatatable.Rows(iRow)("TranxMain")), _
                                                                tblErrorLog, iRow, "E", "F", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxMain) Then

                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                sErrDesc = ""
                                ' The three flags choose which sections this sheet may use; the
                                ' SOCIE sheet passes True, True, False, the prior-year sheet
                                ' False, False, True and the transfer sheet False, True, False. A
                                ' rejection is logged against column E only, using the text the
                                ' check returns in sErrDesc.
                                If Not gf_ValidatedSOCIESection(True, True, False, sFinSOCIETranxMain, sErrDesc) Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                ' The sub transaction must belong to the main transaction found
                                ' above, so this check depends on sFinSOCIETranxMainCode being
                                ' filled first; failures are logged against columns G and H.
                                If Not gf_ValidateSOCIESubTranx(Trim(lExcelDatatable.Rows(iRow)("TranxSubCode")), Trim(lExcelDatatable.Rows(iRow)("TranxSub")), _
                                                                tblErrorLog, iRow, "G", "H", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxSubCode) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            ' The amount is read for every row, valid or not, but it is stored
                            ' only when the row passes.
                            dAmount = clsExtended.IsDBNumberNull((lExcelDatatable.Rows(iRow)("Amount")))

                            ' Only rows that passed every gated check reach the output table; the
                            ' row takes the Fin sub category code and Fin sub transaction code,
                            ' not the raw cell text.
                            If sIsError = True Then
                                drSOCIE = dtblSOCIE.NewRow()

                                drSOCIE("Fin_SOCIE_SubCategoryCode") = sFinSOCIESubCategoryCode
                                drSOCIE("Fin_SOCIE_Tranx_Sub_Code") = sFinSOCIETranxSubCode
                                drSOCIE("Amount") = dAmount

                                dtblSOCIE.Rows.Add(drSOCIE)
                            End If
                        Next
                    End If
                    lExcelDatatable = Nothing
                End If
            End With

        Catch ex As Exception
            ' Any exception ends the whole loop, so rows after the failing one are neither
            ' validated nor added, and the method returns False.
            gclsError.gf_ErrorHandler(ex, False)
            bVal = False
        End Try

        Return bVal
    End Function

    ''' <summary>
    ''' Same row chain as the SOCIE import, but with a different section rule and an extra
    ''' IncludeInBF column; valid rows go to dtblPYAdj.
    ''' </summary>
    Private Function gf_ValidatedImportPYAdjExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                  ByRef dtblPYAdj As DataTable, ByRef dtblSOCIETemplateMain As DataTable, _
                                                  ByRef sOrWorksheetName As String, ByRef sSOCIETempWorksheetName As String) As Boolean

        Dim lExcelDatatable As DataTable
        Dim iRow As Integer

        Dim sFinSOCIEMainCategoryCode As String
        Dim sFinSOCIESubCategoryCode As String

        Dim sFinSOCIETranxMain As String
        Dim sFinSOCIETranxMainCode As String

        Dim sFinSOCIETranxSubCode As String

        Dim sIncludeInBF As String
        Dim dAmount As Double

        Dim sErrDesc As String
        Dim bVal As Boolean = True
        Dim sIsError As Boolean
        Dim drPYAdj As DataRow

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    lExcelDatatable = .Tables(0)

                    If lExcelDatatable.Rows.Count > 0 Then
                        For iRow = 0 To lExcelDatatable.Rows.Count - 1 'To get row value of datatable
                            sIsError = True

                            sFinSOCIEMainCategoryCode = ""
                            sFinSOCIESubCategoryCode = ""

                            sFinSOCIETranxMainCode = ""
                            sFinSOCIETranxMain = ""

                            sErrDesc = ""
                            sFinSOCIETranxSubCode = ""

                            dAmount = 0
                            sIncludeInBF = ""

                            If Not gf_ValidatedImportCommon(lExcelDataset, iRow, tblErrorLog, sIsError, sFinSOCIEMainCategoryCode, sFinSOCIESubCategoryCode, sOrWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            If Not gf_ValidatedImportTBLCommon(sIsError, dtblSOCIETemplateMain, iRow, sFinSOCIESubCategoryCode, tblErrorLog, sOrWorksheetName, sSOCIETempWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            If sIsError = True Then
                                If Not gf_ValidateSOCIEMainTranx(Trim(lExcelDatatable.Rows(iRow)("TranxMainCode")), Trim(lExcelDatatable.Rows(iRow)("TranxMain")), _
                                                                tblErrorLog, iRow, "E", "F", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxMain) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                sErrDesc = ""
                                ' The prior-year sheet allows only the third section flag, so a
                                ' main transaction that is valid on the SOCIE sheet can be
                                ' rejected here.
                                If Not gf_ValidatedSOCIESection(False, False, True, sFinSOCIETranxMain, sErrDesc) Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                If Not gf_ValidateSOCIESubTranx(Trim(lExcelDatatable.Rows(iRow)("TranxSubCode")), Trim(lExcelDatatable.Rows(iRow)("TranxSub")), _
                                                                tblErrorLog, iRow, "G", "H", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxSubCode) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            dAmount = clsExtended.IsDBNumberNull((lExcelDatatable.Rows(iRow)("Amount")))
                            ' Only emptiness is tested: any non-empty cell value, whatever its
                            ' text, is stored as "Yes", and only an empty value gives "No".
                            If clsExtended.IsDBStrNull(lExcelDatatable.Rows(iRow)("IncludeInBF")) <> "" Then
                                sIncludeInBF = "Yes"
                            Else
                                sIncludeInBF = "No"
                            End If


                            ' The IncludeInBF value is computed for every row, but, as with the
                            ' amount, it is kept only for valid rows.
                            If sIsError = True Then
                                drPYAdj = dtblPYAdj.NewRow()

                                drPYAdj("Fin_SOCIE_SubCategoryCode") = sFinSOCIESubCategoryCode
                                drPYAdj("Fin_SOCIE_Tranx_Sub_Code") = sFinSOCIETranxSubCode
                                drPYAdj("Amount") = dAmount
                                drPYAdj("IncludeInBF") = sIncludeInBF

                                dtblPYAdj.Rows.Add(drPYAdj)
                            End If
                        Next
                    End If
                    lExcelDatatable = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            bVal = False
        End Try

        Return bVal

    End Function

    ''' <summary>
    ''' Adds two account checks and two account-pair rules to the common chain; valid rows go to
    ''' dtblTransfer with both account codes.
    ''' </summary>
    Private Function gf_ValidatedImportTransferExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                                  ByRef dtblTransfer As DataTable, ByRef dtblSOCIETemplateMain As DataTable, _
                                                  ByRef sOrWorksheetName As String, ByRef sSOCIETempWorksheetName As String) As Boolean

        Dim lExcelDatatable As DataTable
        Dim iRow As Integer

        Dim sFinSOCIEMainCategoryCode As String
        Dim sFinSOCIESubCategoryCode As String

        Dim sFinSOCIETranxMain As String
        Dim sFinSOCIETranxMainCode As String

        Dim sFinSOCIETranxSubCode As String

        ' These two codes are filled by reference by gf_ValidateTransfer and later used by both
        ' pair rules, so the pair rules can only run after both account checks pass.
        Dim sFinDrAccCOACode As String
        Dim sFinCrAccCOACode As String
        Dim dAmount As Double

        Dim sErrDesc As String
        Dim bVal As Boolean = True
        Dim sIsError As Boolean
        Dim drTrans As DataRow

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    lExcelDatatable = .Tables(0)

                    If lExcelDatatable.Rows.Count > 0 Then
                        For iRow = 0 To lExcelDatatable.Rows.Count - 1 'To get row value of datatable
                            sIsError = True
                            sFinSOCIEMainCategoryCode = ""
                            sFinSOCIESubCategoryCode = ""

                            sFinSOCIETranxMainCode = ""
                            sFinSOCIETranxMain = ""

                            sErrDesc = ""
                            sFinSOCIETranxSubCode = ""

                            sFinDrAccCOACode = ""
                            sFinCrAccCOACode = ""

                            dAmount = 0


                            If Not gf_ValidatedImportCommon(lExcelDataset, iRow, tblErrorLog, sIsError, sFinSOCIEMainCategoryCode, sFinSOCIESubCategoryCode, sOrWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            If Not gf_ValidatedImportTBLCommon(sIsError, dtblSOCIETemplateMain, iRow, sFinSOCIESubCategoryCode, tblErrorLog, sOrWorksheetName, sSOCIETempWorksheetName) Then
                                bVal = False
                                sIsError = False
                            End If

                            If sIsError = True Then
                                If Not gf_ValidateSOCIEMainTranx(Trim(lExcelDatatable.Rows(iRow)("TranxMainCode")), Trim(lExcelDatatable.Rows(iRow)("TranxMain")), _
                                                                tblErrorLog, iRow, "E", "F", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxMain) Then

                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                sErrDesc = ""
                                ' Transfers allow only the second section flag.
                                If Not gf_ValidatedSOCIESection(False, True, False, sFinSOCIETranxMain, sErrDesc) Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                If Not gf_ValidateSOCIESubTranx(Trim(lExcelDatatable.Rows(iRow)("TranxSubCode")), Trim(lExcelDatatable.Rows(iRow)("TranxSub")), _
                                                                tblErrorLog, iRow, "G", "H", sOrWorksheetName, sFinSOCIETranxMainCode, sFinSOCIETranxSubCode) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                If Not gf_ValidateTransfer(Trim(lExcelDatatable.Rows(iRow)("DRAccCode")), Trim(lExcelDatatable.Rows(iRow)("DRAccDesc")), sFinDrAccCOACode, _
                                                                                tblErrorLog, iRow, "I", "J", sOrWorksheetName) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                ' Credit account is checked the same way against columns K and L.
                                If Not gf_ValidateTransfer(Trim(lExcelDatatable.Rows(iRow)("CRAccCode")), Trim(lExcelDatatable.Rows(iRow)("CRAccDesc")), sFinCrAccCOACode, _
                                                                                tblErrorLog, iRow, "K", "L", sOrWorksheetName) Then
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                sErrDesc = ""

                                If Not pclsTrxSOCIEEntry.gf_ValidatedCOALevelSOCIESubCat(sFinDrAccCOACode, sFinCrAccCOACode) Then
                                    sErrDesc = clsError.resourcesError.GetString("DrCodeCrCodeSOCIESubCatSame")
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            If sIsError = True Then
                                sErrDesc = ""

                                ' This second pair rule also uses the row's Fin sub category code,
                                ' so it depends on the common check having filled
                                ' sFinSOCIESubCategoryCode; it logs to both account columns as
                                ' well.
                                If Not pclsTrxSOCIEEntry.gf_ValidatedCOALevelDrCrWithinSOCIESubCat(sFinDrAccCOACode, sFinCrAccCOACode, sFinSOCIESubCategoryCode) Then
                                    sErrDesc = clsError.resourcesError.GetString("DrCrCodeSubCatEqualSOCIESubCat")
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", iRow + 1, 9, sErrDesc, sOrWorksheetName)
                                    bVal = False
                                    sIsError = False
                                End If
                            End If

                            dAmount = clsExtended.IsDBNumberNull((lExcelDatatable.Rows(iRow)("Amount")))

                            ' A transfer row stores the sub category, sub transaction, both
                            ' account codes and the amount, all as resolved codes rather than the
                            ' cell text.
                            If sIsError = True Then
                                drTrans = dtblTransfer.NewRow()

                                drTrans("Fin_SOCIE_SubCategoryCode") = sFinSOCIESubCategoryCode
                                drTrans("Fin_SOCIE_Tranx_Sub_Code") = sFinSOCIETranxSubCode
                                drTrans("Fin_DR_COA_Code") = sFinDrAccCOACode
                                drTrans("Fin_CR_COA_Code") = sFinCrAccCOACode
                                drTrans("Amount") = dAmount

                                dtblTransfer.Rows.Add(drTrans)
                            End If
                        Next
                    End If
                    lExcelDatatable = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            bVal = False
        End Try

        Return bVal
    End Function

    ''' <summary>
    ''' Validates a main category pair and, on success, writes the Fin main category code into
    ''' sFinSOCIEMainCategoryCode. On failure the same message is logged against both the code
    ''' column and the description column, since the lookup cannot tell which of the two is wrong.
    ''' The column letters come from the caller, so one method serves any sheet layout.
    ''' </summary>
    Public Function gf_ValidateSOCIEMainCat(ByRef sMainCode As String, ByRef sMainDesc As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                     ByRef strColumnMainCatCodeIndex As String, ByRef strColumnMainCatIndex As String, ByRef sOrWorksheetName As String, ByRef sFinSOCIEMainCategoryCode As String) As Boolean

        Dim sErrMsg As String
        Dim iErrType As Integer

        Try
            gf_ValidateSOCIEMainCat = True
            sErrMsg = ""
            iErrType = 0

            ' sErrMsg is reused: after the call it holds either the error text or, on success, the
            ' Fin code.
            If Not gf_ValidatedSOCIEMainCat(sMainCode, sMainDesc, sErrMsg, iErrType) Then
                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnMainCatCodeIndex, iRow + 1, 9, sErrMsg, sOrWorksheetName)
                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnMainCatIndex, iRow + 1, 9, sErrMsg, sOrWorksheetName)
                gf_ValidateSOCIEMainCat = False
            Else
                ' The success branch relies on gf_ValidatedSOCIEMainCat putting the Fin code in
                ' its message argument.
                sFinSOCIEMainCategoryCode = sErrMsg
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSOCIEMainCat = False
        End Try

    End Function

    ''' <summary>
    ''' True only when one M_SOCIE_MainCategory row in the current group matches both code and
    ''' description. sReturnMsg doubles as the output: the Fin code on success, the error text on
    ''' failure. An exception gives False with its message in sReturnMsg; a query that returns no
    ''' table gives False and leaves sReturnMsg unchanged.
    ''' </summary>
    Private Function gf_ValidatedSOCIEMainCat(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean

        Dim ds As New DataSet
        Dim dt As DataTable
        Dim sSQL As String = ""
        Dim sTempSQL As String = ""

        Try
            gf_ValidatedSOCIEMainCat = False

            Dim sTempSOCIECode As String = sCode
            ' Single quotes are doubled so the value stays inside the SQL string literal; for
            ' example a code A'1 becomes A''1 in the query text.
            sTempSOCIECode = sTempSOCIECode.Replace("'", "''")

            Dim sTempSOCIEDesc As String = sDesc
            sTempSOCIEDesc = sTempSOCIEDesc.Replace("'", "''")

            ' Every lookup is limited to the current group in clsData.GroupId, so a code defined
            ' only for another group does not match.
            sTempSQL = "SELECT * FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"

            sSQL = sTempSQL & " AND Code = '" & sTempSOCIECode & "' AND Description = '" & sTempSOCIEDesc & "'"

            ' Disposes the empty DataSet created at declaration before the variable is replaced by
            ' the query result.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        gf_ValidatedSOCIEMainCat = True
                        ' When several rows match, only the first row's Fin code is used.
                        sReturnMsg = dt.Rows(0)("Fin_SOCIE_MainCategoryCode")
                    Else
                        sReturnMsg = "SOCIE Main Category Code and Description do not match"
                        iErrorType = 2
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedSOCIEMainCat = False
        End Try

    End Function

    ''' <summary>
    ''' Validates a sub category pair under a given Fin main category and, on success, writes the
    ''' Fin sub category code into sFinSOCIESubCategoryCode. iErrType chooses where the error is
    ''' logged: type 1 (code unknown, or not allowed for the main category) marks only the code
    ''' column, while any other type marks both columns. A description mismatch (type 2) and an
    ''' exception (type stays 0) take that second path.
    ''' </summary>
    Public Function gf_ValidateSOCIESubCat(ByRef sSubCode As String, ByRef sSubDesc As String, ByRef sFinSOCIESubCategoryCode As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                    ByRef strColumnSubCatCodeIndex As String, ByRef strColumnSubCatIndex As String, ByRef sOrWorksheetName As String, ByRef sFinSOCIEMainCategoryCode As String) As Boolean

        Dim sErrMsg As String
        Dim iErrType As Integer

        Try
            gf_ValidateSOCIESubCat = True
            Dim bVal As Boolean = True
            sErrMsg = ""
            iErrType = 0

            If Not gf_ValidatedSOCIESubCat(sSubCode, sSubDesc, sErrMsg, iErrType, sFinSOCIEMainCategoryCode) Then

                If iErrType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatCodeIndex, iRow + 1, 9, sErrMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatCodeIndex, iRow + 1, 9, sErrMsg, sOrWorksheetName)
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnSubCatIndex, iRow + 1, 9, sErrMsg, sOrWorksheetName)
                End If

                gf_ValidateSOCIESubCat = False
                bVal = False
            Else
                ' On success sErrMsg holds the Fin sub category code, which later drives the
                ' template check and the output rows.
                sFinSOCIESubCategoryCode = sErrMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSOCIESubCat = False
        End Try

    End Function

    ''' <summary>
    ''' Runs up to three queries so that each failure gets its own message: first whether the code
    ''' exists in the group, then whether it is linked to the given main category, and last whether
    ''' code, description and main category all match. For example, a code that exists only under
    ''' another main category passes the first query, fails the second and returns type 1 with the
    ''' not-allowed message.
    ''' </summary>
    Private Function gf_ValidatedSOCIESubCat(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer, ByRef sFinSOCIEMainCategoryCode As String) As Boolean
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim sSQL As String = ""
        Dim sTempSQL As String = ""

        Try
            gf_ValidatedSOCIESubCat = False

            Dim sTempSOCIECode As String = sCode
            sTempSOCIECode = sTempSOCIECode.Replace("'", "''")

            Dim sTempSOCIEDesc As String = sDesc
            sTempSOCIEDesc = sTempSOCIEDesc.Replace("'", "''")

            ' The main category code is quoted the same way as the cell values because it is also
            ' placed inside the query text.
            Dim sTempMainCatCode As String = Replace(sFinSOCIEMainCategoryCode, "'", "''")

            sTempSQL = "SELECT * FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"
            sSQL = sTempSQL & " AND Code = '" & sTempSOCIECode & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    ' Return False leaves the function at once with a False result; if the query
                    ' returns no table, this stage is skipped and the next query runs.
                    If dt.Rows.Count = 0 Then
                        sReturnMsg = "SOCIE Sub Category Code is incorrect"
                        iErrorType = 1
                        Return False
                    End If
                    dt = Nothing
                End If
            End With

            ' Same base query plus the main category link; description is not checked yet, so a
            ' wrong description is reported only once the code and link are known to be correct.
            sSQL = sTempSQL & " AND Code = '" & sTempSOCIECode & "' AND Fin_SOCIE_MainCategoryCode = '" & sTempMainCatCode & "'"

            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count = 0 Then
                        sReturnMsg = "This SOCIE Sub Category Code is not allowed for the selected SOCIE Main Category"
                        iErrorType = 1
                        Return False
                    End If
                    dt = Nothing
                End If
            End With


            ' Final query needs all three values to match; its first row supplies the Fin sub
            ' category code.
            sSQL = sTempSQL & " AND Code = '" & sTempSOCIECode & "' AND Description = '" & sTempSOCIEDesc & "' AND Fin_SOCIE_MainCategoryCode = '" & sTempMainCatCode & "'"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        gf_ValidatedSOCIESubCat = True
                        sReturnMsg = dt.Rows(0)("Fin_SOCIE_SubCategoryCode")
                    Else
                        sReturnMsg = "SOCIE Sub Category Code and Description do not match"
                        iErrorType = 2
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedSOCIESubCat = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up the SOCIE template code for a Fin sub category at either sub group or entity level
    ''' and returns it, or an empty string when no row matches. If blnIsGroup compares equal to
    ''' True, sFinEntityMainCode is matched against SubGroupCode with EntityCode required to be 0;
    ''' otherwise SubGroupCode must be 0 and EntityCode must match. ISNULL maps null columns to 0,
    ''' so a null level counts as "not set" and matches the '0' test.
    ''' </summary>
    Private Function gf_RetrieveFinSOCIETemplateCode(ByRef sFinSOCIESubCategoryCode As String, ByRef sFinEntityMainCode As String, ByRef blnIsGroup As String) As String

        Dim ds As New DataSet
        Dim dt As DataTable
        Dim sSQL As String

        Try
            gf_RetrieveFinSOCIETemplateCode = ""
            ' The string ends with AND so that exactly one of the two level filters below must be
            ' appended before the query runs.
            sSQL = "SELECT Fin_SOCIE_Template_Code FROM Trx_SOCIE_Template_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                    "' AND Fin_SOCIE_SubCategoryCode = '" & Replace(sFinSOCIESubCategoryCode, "'", "''") & "' AND "

            If blnIsGroup = True Then
                sSQL = sSQL & "ISNULL(SubGroupCode,0) = '" & Replace(sFinEntityMainCode, "'", "''") & "' AND ISNULL(EntityCode,0) = '0'"
            Else
                sSQL = sSQL & "ISNULL(SubGroupCode,0) = '0' AND ISNULL(EntityCode,0) = '" & Replace(sFinEntityMainCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    ' Only the first matching template code is returned when several rows match.
                    If dt.Rows.Count > 0 Then
                        gf_RetrieveFinSOCIETemplateCode = dt.Rows(0)("Fin_SOCIE_Template_Code")
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            ' An exception returns an empty string without calling the error handler, so callers
            ' see the same result as when no template exists.
            gf_RetrieveFinSOCIETemplateCode = ""
        End Try

    End Function

#End Region

End Class
