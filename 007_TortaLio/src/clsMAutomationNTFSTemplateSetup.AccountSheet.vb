' Validates the account-range rows of an imported NTFS template worksheet and turns the accepted
' ones into rows of a shared in-memory table. The validator reads rows from the first table of the
' imported dataset and appends accepted rows to tblTable; errors go to tblErrorLog. It makes two
' passes in a fixed order. The first pass handles rows that define their own From/To account
' ranges. The second pass handles rows that copy the ranges of their section's section-account
' sub-transaction, so it depends on the first pass having already added those rows. Cell-level
' checks are delegated to shared helpers on the same class.
Imports DralaNor.Data.Access
Imports DralaNor.Was.Library
Imports DralaNor.Data.Manager
Imports DralaNorControl.Control
Imports DralaNorBusiness
Imports RalviRel
Imports ValsaNo
Imports DralaNorControl
Imports DralaNorReport

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData


    'Declaration

#Region "Import - Excel"

#Region "Validation"

    ''' <summary>
    ''' Returns True only if every processed row passes; each failure logs an entry keyed by a
    ''' worksheet column letter (A, C, E to K) and the 1-based row number, then moves on so that one
    ''' call reports all errors. tblTable is both input and output: rows already in it act as
    ''' existing data for the consistency checks, and accepted rows are appended to it as the loops
    ''' run, so later rows of the sheet are checked against earlier ones.
    ''' </summary>
    Private Function gf_ValidatedImportAccountExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean

        Try
            ' The result starts True and is only ever set to False; nothing sets it back, so one
            ' bad row makes the whole import fail while the remaining rows are still validated and
            ' logged.
            gf_ValidatedImportAccountExcel = True

            With lExcelDataset
                ' With no tables, or no rows in the first table, nothing is validated or added and
                ' the function returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lngLoop As Integer = 0 To .Rows.Count - 1

                                ' Per-row state is declared inside the loop so each sheet row
                                ' starts valid with empty codes. blnValid gates the later checks:
                                ' once a row fails, the dependent checks are skipped and only
                                ' independent ones still log.
                                Dim blnValid As Boolean = True
                                Dim strSubCategoryCode As String = ""
                                Dim strSubTranxCode As String = ""
                                Dim strFinMainTranxCode As String = ""
                                Dim strFinSubTranxCode As String = ""
                                Dim strFromCOA As String = ""
                                Dim strToCOA As String = ""
                                Dim ErrFromCOA As String
                                Dim ErrToCOA As String
                                Dim ErrFromToCOA As String
                                Dim ErrForward As String
                                Dim strForwardOption As String = ""

                                Dim strUserInputSetting As String = ""

                                Dim strNature As String = ""
                                Dim strIsSectionAcc As String = ""
                                Dim strSameAsSectionAcc As String = ""

                                ' Because And binds tighter than Or, this reduces to
                                ' SameAsSectionAccCode being blank, whatever IsSectionAccCode
                                ' holds. A row with both columns filled matches neither this test
                                ' nor the second loop's, so it is skipped.
                                If Not Trim(IsDBStrNull(.Rows(lngLoop).Item("IsSectionAccCode"))) = "" And Trim(IsDBStrNull(.Rows(lngLoop).Item("SameAsSectionAccCode"))) = "" Or _
                                   Trim(IsDBStrNull(.Rows(lngLoop).Item("IsSectionAccCode"))) = "" And Trim(IsDBStrNull(.Rows(lngLoop).Item("SameAsSectionAccCode"))) = "" Then

                                    'Part 1. Combination
                                    If Not gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, lngLoop, _
                                                                            blnValid, strSubCategoryCode, strSubTranxCode, _
                                                                            dtblNotesCell, "Account", True) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    ' Runs after gf_ValidatedImportFirst4ColExcel because it uses
                                    ' the sub-category and sub-transaction codes that call filled
                                    ' in. It yields the main and sub transaction codes needed
                                    ' later by the decimal-place check.
                                    If Not gf_RetrieveFinMainTranxCode(blnValid, dtblNotesCell, strSubCategoryCode, strSubTranxCode, strFinMainTranxCode, strFinSubTranxCode) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    'FromCOA
                                    strFromCOA = pclsWNTATemplateSetup.gf_ImportRetrieveCOARecord(Trim(IsDBStrNull(.Rows(lngLoop).Item("RangeFrom"))))

                                    'If FromCOA exists
                                    If blnValid Then
                                        ' gf_ImportRetrieveCOARecord yields "0" when the range
                                        ' code is not found. The lookup runs even for an already
                                        ' invalid row, but the error is logged (column E) only
                                        ' while the row is still valid. The same applies to the To
                                        ' range and column F.
                                        If strFromCOA = "0" Then
                                            ErrFromCOA = "From account code range ‘" & Trim(IsDBStrNull(.Rows(lngLoop).Item("RangeFrom"))) & "’ doesn’t exists on system"
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "E", (lngLoop + 1), sOriWsName, enumNTFSImportError.InvalidValue, "from range")
                                            gf_ValidatedImportAccountExcel = False
                                            blnValid = False
                                        End If
                                    End If


                                    'ToCOA
                                    strToCOA = pclsWNTATemplateSetup.gf_ImportRetrieveCOARecord(Trim(IsDBStrNull(.Rows(lngLoop).Item("RangeTo"))))

                                    If blnValid Then
                                        If strToCOA = "0" Then
                                            ErrToCOA = "To account code range ‘" & Trim(IsDBStrNull(.Rows(lngLoop).Item("RangeTo"))) & "’ doesn’t exists on system"
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "F", (lngLoop + 1), sOriWsName, enumNTFSImportError.InvalidValue, "to range")
                                            gf_ValidatedImportAccountExcel = False
                                            blnValid = False
                                        End If
                                    End If

                                    'Validtion Range From To account code
                                    If blnValid Then
                                        ' The trimmed codes are compared as text, not as numbers.
                                        ' For example, RangeFrom "1200" with RangeTo "1100" fails
                                        ' and logs column F. Equal values pass, because only a
                                        ' strictly greater From is rejected.
                                        If Trim(.Rows(lngLoop).Item("RangeFrom")) > Trim(.Rows(lngLoop).Item("RangeTo")) Then
                                            ErrFromToCOA = "To account code range must greater than from account code range"
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "F", (lngLoop + 1), sOriWsName, enumNTFSImportError.InvalidValue, "to range")
                                            gf_ValidatedImportAccountExcel = False
                                            blnValid = False
                                        End If
                                    End If

                                    'ForwardOption
                                    If Not gf_ValidatedNTFSForawardOption(0, Trim(.Rows(lngLoop).Item("ForwardOption")), strForwardOption) Then
                                        ' The check with mode 0 runs whether or not the row is
                                        ' still valid, and on success leaves the normalised option
                                        ' in strForwardOption. On failure, ErrForward is reset and
                                        ' passed to a second call with mode 1. Whatever that call
                                        ' leaves in it becomes the detail text of the column G
                                        ' entry.
                                        ErrForward = ""
                                        gf_ValidatedNTFSForawardOption(1, "", ErrForward)
                                        ps_ImportNTFSExcelValidation(tblErrorLog, "G", (lngLoop + 1), sOriWsName, enumNTFSImportError.InvalidValue, ErrForward)
                                        gf_ValidatedImportAccountExcel = False
                                        blnValid = False
                                    End If

                                    'CHECK EXISTING NTFS record have same forward option

                                    If blnValid Then
                                        ' All account rows of one sub-category/sub-transaction
                                        ' combination must share a forward option. The first
                                        ' existing row of that combination is taken as the
                                        ' reference; for example, an existing row with option A
                                        ' makes a new row with option B fail in column G.
                                        If tblTable.Rows.Count > 0 Then
                                            Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")

                                            If drTemp.Length > 0 Then
                                                If drTemp(0)("ForwardOption") <> strForwardOption Then
                                                    ps_ImportNTFSExcelValidation(tblErrorLog, "G", (lngLoop + 1), sOriWsName, enumNTFSImportError.NotSameAsExisting, "forward option")
                                                    gf_ValidatedImportAccountExcel = False
                                                    blnValid = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    'MainTranxCode Decimal Place
                                    If Not gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, _
                                                                               lngLoop, "H", blnValid, _
                                                                               strUserInputSetting, tblTable, strSubCategoryCode, _
                                                                               strSubTranxCode, dtblMainTranxValueSetting, _
                                                                               strFinMainTranxCode, strFinSubTranxCode) Then
                                        ' The decimal-place helper receives blnValid and fills
                                        ' strUserInputSetting; both are used when the row is
                                        ' written, so a failure here also stops the row being
                                        ' added.
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    'Nature
                                    If Not gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, _
                                                           sOriWsName, lngLoop, "I", _
                                                                 blnValid, strNature, _
                                                                 tblTable, strSubCategoryCode, _
                                                                        strSubTranxCode, False) Then
                                        ' The nature helper works the same way: it can clear
                                        ' blnValid and supplies strNature for the new row.
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    ' Any non-blank text in IsSectionAccCode marks the row as a
                                    ' section account; the cell's actual value is not otherwise
                                    ' used.
                                    If Not Trim(IsDBStrNull(.Rows(lngLoop).Item("IsSectionAccCode"))) = "" Then
                                        strIsSectionAcc = "Yes"

                                        If blnValid Then
                                            ' The section code comes from dtblNotesCell for this
                                            ' combination. It stays "0" when the combination has
                                            ' no entry there, and tblTable is then searched with
                                            ' section "0".
                                            Dim strSectionCode As String = "0"
                                            Dim drSectionCode() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                            If drSectionCode.Length > 0 Then
                                                strSectionCode = drSectionCode(0)("Fin_Notes_Section_Code")
                                            End If

                                            If tblTable.Rows.Count > 0 Then
                                                ' Within one sub-category and section, only one
                                                ' sub-transaction may be the section account. Each
                                                ' existing account row in the section is checked for
                                                ' another sub-transaction already marked
                                                ' IsSectionAcc = Yes. If one is found, this row
                                                ' fails in column J.
                                                Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code = '" & strSubCategoryCode & "' AND Fin_Notes_Section_Code = '" & strSectionCode & "' AND ExtraType = 'Account'")
                                                If drTemp.Length > 0 Then

                                                    For lngJ As Integer = 0 To drTemp.Length - 1

                                                        Dim drSectionExist() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code = '" & strSubCategoryCode & "' AND " & _
                                                                                                 "Fin_Notes_SubTranx_Code = '" & drTemp(lngJ)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                                                 "Fin_Notes_SubTranx_Code <> '" & strSubTranxCode & "' AND " & _
                                                                                                 "IsSectionAcc = 'Yes'", "RowIndex")

                                                        If drSectionExist.Length > 0 Then
                                                            ps_ImportNTFSExcelValidation(tblErrorLog, "J", (lngLoop + 1), sOriWsName, enumNTFSImportError.SectionAccountError, "SectionAccErr")
                                                            gf_ValidatedImportAccountExcel = False
                                                            blnValid = False
                                                        End If
                                                    Next
                                                End If

                                            End If
                                        End If
                                    Else
                                        ' Rows with a blank IsSectionAccCode are ordinary account
                                        ' rows; "No" here also feeds the consistency check below.
                                        strIsSectionAcc = "No"
                                    End If

                                    'check this column
                                    If blnValid Then
                                        If tblTable.Rows.Count > 0 Then
                                            ' Every row of a combination must agree on
                                            ' IsSectionAcc. For example, if the first imported row
                                            ' marked the combination as a section account, a later
                                            ' row for it with a blank column fails in column J.
                                            Dim drCheckSectionCode() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                            If drCheckSectionCode.Length > 0 Then
                                                If drCheckSectionCode(0)("IsSectionAcc") <> strIsSectionAcc Then
                                                    ps_ImportNTFSExcelValidation(tblErrorLog, "J", (lngLoop + 1), sOriWsName, enumNTFSImportError.NotSameAsExisting, "is section account code")
                                                    gf_ValidatedImportAccountExcel = False
                                                    blnValid = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Rows handled by this loop never copy a section account, so
                                    ' SameAsSectionAcc is always "No" for them.
                                    strSameAsSectionAcc = "No"

                                    If blnValid Then

                                        Dim strSectionCode As String = "0"
                                        Dim drSectionCode() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                        If drSectionCode.Length > 0 Then
                                            strSectionCode = drSectionCode(0)("Fin_Notes_Section_Code")
                                        End If

                                        ' Existing rows of the same combination are counted to
                                        ' number the new one. With two rows already present, the
                                        ' new row gets RowIndex 3, so RowIndex runs 1, 2, 3 in
                                        ' sheet order within a combination.
                                        Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND " & _
                                                                                  "Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")

                                        Dim lngCount As Integer = drTemp.Length

                                        Dim dr As DataRow = tblTable.NewRow

                                        dr("Fin_Notes_SubCategory_Code") = strSubCategoryCode
                                        dr("Fin_Notes_SubTranx_Code") = strSubTranxCode
                                        dr("Fin_Notes_Section_Code") = strSectionCode
                                        dr("ExtraType") = "Account"

                                        dr("RowIndex") = lngCount + 1
                                        ' Ranges are stored as trimmed sheet text, with the
                                        ' looked-up COA codes beside them. The transaction-header
                                        ' and cash-flow fields are left empty for account rows.
                                        dr("FromRange") = Trim(.Rows(lngLoop).Item("RangeFrom"))
                                        dr("FromCOACode") = strFromCOA
                                        dr("ToRange") = Trim(.Rows(lngLoop).Item("RangeTo"))
                                        dr("ToCOACode") = strToCOA
                                        dr("ForwardOption") = strForwardOption
                                        dr("UserInputSetting") = strUserInputSetting
                                        dr("IsSectionAcc") = strIsSectionAcc
                                        dr("SameAsSectionAcc") = strSameAsSectionAcc
                                        dr("Nature") = strNature
                                        dr("Fin_TransactionHeaderCode") = ""
                                        dr("CFNature") = ""
                                        dr("Fin_TransferSubCatCode") = ""
                                        dr("CFTransferSubCatNature") = ""

                                        ' Adding the row now makes it visible to the checks of
                                        ' every later sheet row and to the second loop.
                                        tblTable.Rows.Add(dr)
                                    End If


                                End If
                            Next

                            'validation paste
                            For lngLoop As Integer = 0 To .Rows.Count - 1

                                ' Second pass over the same rows: only rows with IsSectionAccCode
                                ' blank and SameAsSectionAccCode filled. It must run after the
                                ' first loop, because it copies section-account rows that the
                                ' first loop added to tblTable.
                                Dim blnValid As Boolean = True
                                Dim strSubCategoryCode As String = ""
                                Dim strSubTranxCode As String = ""
                                Dim strFinMainTranxCode As String = ""
                                Dim strFinSubTranxCode As String = ""
                                Dim ErrForward As String
                                Dim strForwardOption As String = ""

                                Dim strUserInputSetting As String = ""

                                Dim strNature As String = ""
                                Dim strIsSectionAcc As String = ""
                                Dim strSameAsSectionAcc As String = ""

                                If Trim(IsDBStrNull(.Rows(lngLoop).Item("IsSectionAccCode"))) = "" And _
                                      Not Trim(IsDBStrNull(.Rows(lngLoop).Item("SameAsSectionAccCode"))) = "" Then
                                    'Part 1. Combination
                                    If Not gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, lngLoop, blnValid, strSubCategoryCode, strSubTranxCode, dtblNotesCell, "Account", True) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    If Not gf_RetrieveFinMainTranxCode(blnValid, dtblNotesCell, strSubCategoryCode, strSubTranxCode, strFinMainTranxCode, strFinSubTranxCode) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    ' A copying combination may not already have rows in tblTable,
                                    ' whether from the first loop, from the table's prior
                                    ' contents, or from an earlier copying row of the sheet. A
                                    ' duplicate is logged against columns A, C and K.
                                    If blnValid Then
                                        'If combination exists in tabular cannot paste this column
                                        If tblTable.Rows.Count > 0 Then
                                            Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                            If drTemp.Length > 0 Then
                                                ps_ImportNTFSExcelValidation(tblErrorLog, "A", (lngLoop + 1), sOriWsName, enumNTFSImportError.CombinationExists, "")
                                                ps_ImportNTFSExcelValidation(tblErrorLog, "C", (lngLoop + 1), sOriWsName, enumNTFSImportError.CombinationExists, "")
                                                ps_ImportNTFSExcelValidation(tblErrorLog, "K", (lngLoop + 1), sOriWsName, enumNTFSImportError.CombinationExists, "")
                                                gf_ValidatedImportAccountExcel = False
                                                blnValid = False
                                            End If
                                        End If
                                    End If


                                    'ForwardOption
                                    If Not gf_ValidatedNTFSForawardOption(0, Trim(.Rows(lngLoop).Item("ForwardOption")), strForwardOption) Then
                                        ' Same forward-option validation as the first loop. There
                                        ' is no check against existing rows here, because a
                                        ' still-valid row's combination has none.
                                        ErrForward = ""
                                        gf_ValidatedNTFSForawardOption(1, "", ErrForward)
                                        ps_ImportNTFSExcelValidation(tblErrorLog, "G", (lngLoop + 1), sOriWsName, enumNTFSImportError.InvalidValue, ErrForward)
                                        gf_ValidatedImportAccountExcel = False
                                        blnValid = False
                                    End If

                                    'MainTranxCode Decimal Place
                                    If Not gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, lngLoop, "H", blnValid, strUserInputSetting, tblTable, strSubCategoryCode, strSubTranxCode, dtblMainTranxValueSetting, strFinMainTranxCode, strFinSubTranxCode) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    'Nature
                                    If Not gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, _
                                                           sOriWsName, lngLoop, "I", _
                                                                 blnValid, strNature, _
                                                                 tblTable, strSubCategoryCode, _
                                                                        strSubTranxCode, False) Then
                                        gf_ValidatedImportAccountExcel = False
                                    End If

                                    'Check whether same section
                                    strIsSectionAcc = "No"

                                    ' Always true inside this loop, since the entry condition
                                    ' already requires SameAsSectionAccCode to be filled.
                                    If Not Trim(IsDBStrNull(.Rows(lngLoop).Item("SameAsSectionAccCode"))) = "" Then

                                        If blnValid Then
                                            Dim strSectionCode As String = "0"
                                            Dim drSectionCode() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                            If drSectionCode.Length > 0 Then
                                                strSectionCode = drSectionCode(0)("Fin_Notes_Section_Code")
                                            End If

                                            ' When tblTable is empty there is no section-account
                                            ' row to copy, so the row is rejected and logged.
                                            If tblTable.Rows.Count > 0 Then
                                                ' A copying row needs some other sub-transaction in
                                                ' the same sub-category and section that is marked
                                                ' as the section account; with none, it fails in
                                                ' column K.
                                                Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code = '" & strSubCategoryCode & "' AND " & _
                                                                                          "Fin_Notes_Section_Code = '" & strSectionCode & "' AND " & _
                                                                                          "Fin_Notes_SubTranx_Code <> '" & strSubTranxCode & "' AND " & _
                                                                                          "ExtraType = 'Account' AND " & _
                                                                                          "IsSectionAcc = 'Yes'")
                                                If drTemp.Length = 0 Then
                                                    ps_ImportNTFSExcelValidation(tblErrorLog, "K", (lngLoop + 1), sOriWsName, enumNTFSImportError.SectionAccountError, "SameAsSectionAccErr")
                                                    gf_ValidatedImportAccountExcel = False
                                                    blnValid = False
                                                End If
                                            Else
                                                ps_ImportNTFSExcelValidation(tblErrorLog, "K", (lngLoop + 1), sOriWsName, enumNTFSImportError.SectionAccountError, "SameAsSectionAccErr")
                                                gf_ValidatedImportAccountExcel = False
                                                blnValid = False
                                            End If
                                        End If


                                    End If

                                    ' Copied rows are flagged SameAsSectionAcc = Yes and, from the
                                    ' line above, IsSectionAcc = No, so they can never serve as a
                                    ' section account themselves.
                                    strSameAsSectionAcc = "Yes"

                                    If blnValid Then

                                        Dim strSectionCode As String = "0"
                                        Dim drSectionCode() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND Fin_Notes_SubTranx_Code='" & strSubTranxCode & "'")
                                        If drSectionCode.Length > 0 Then
                                            strSectionCode = drSectionCode(0)("Fin_Notes_Section_Code")
                                        End If

                                        ' This lookup has no sub-transaction exclusion. A
                                        ' still-valid row's own combination has no rows in
                                        ' tblTable, so only the other sub-transaction's
                                        ' section-account rows are found, ordered by RowIndex.
                                        Dim drTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & strSubCategoryCode & "' AND " & _
                                                                                  "Fin_Notes_Section_Code='" & strSectionCode & "' AND " & _
                                                                                  "ExtraType = 'Account' AND " & _
                                                                                  "IsSectionAcc = 'Yes'", "RowIndex")

                                        If drTemp.Length > 0 Then
                                            ' One new row is added for each section-account row.
                                            ' For example, if the section account has RowIndex 1
                                            ' (1000 to 1999) and RowIndex 2 (3000 to 3999), this
                                            ' combination gets two rows with the same indexes and
                                            ' ranges.
                                            For lngJ As Integer = 0 To drTemp.Length - 1
                                                Dim dr As DataRow = tblTable.NewRow

                                                dr("Fin_Notes_SubCategory_Code") = strSubCategoryCode
                                                dr("Fin_Notes_SubTranx_Code") = strSubTranxCode
                                                dr("Fin_Notes_Section_Code") = strSectionCode
                                                dr("ExtraType") = "Account"

                                                ' RowIndex, ranges and COA codes come from the
                                                ' copied row; the forward option, user input setting
                                                ' and nature come from this sheet row's own cells.
                                                dr("RowIndex") = drTemp(lngJ)("RowIndex")
                                                dr("FromRange") = drTemp(lngJ)("FromRange")
                                                dr("FromCOACode") = drTemp(lngJ)("FromCOACode")
                                                dr("ToRange") = drTemp(lngJ)("ToRange")
                                                dr("ToCOACode") = drTemp(lngJ)("ToCOACode")
                                                dr("ForwardOption") = strForwardOption
                                                dr("UserInputSetting") = strUserInputSetting
                                                dr("IsSectionAcc") = strIsSectionAcc
                                                dr("SameAsSectionAcc") = strSameAsSectionAcc
                                                dr("Nature") = strNature
                                                dr("Fin_TransactionHeaderCode") = ""
                                                dr("CFNature") = ""
                                                dr("Fin_TransferSubCatCode") = ""
                                                dr("CFTransferSubCatNature") = ""

                                                tblTable.Rows.Add(dr)

                                            Next
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception is passed to the shared error handler and the import is reported as
            ' failed. Rows already appended to tblTable before the exception are left in place.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportAccountExcel = False
        End Try

    End Function

#End Region

#End Region


End Class
